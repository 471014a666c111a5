Namespace FrequencyPlanner
    ''' <summary>
    ''' Ratios of clocks 2 to 4 (inputs, to CKIN1) or 2 to 5 (outputs, to CKOUT1; with frame sync,
    ''' 5 is FS_OUT to CKOUT2). An unset clock has the ratio 1 / 1.
    ''' </summary>
    Public Class RatioList
        Private _isOutput As Boolean
        Private _ratios() As Ratio

        Public Sub New(ByVal isOutput As Boolean)
            _isOutput = isOutput
            If isOutput Then
                ReDim _ratios(5)
            Else
                ReDim _ratios(4)
            End If
        End Sub

        Public Sub SetRatio(ByVal index As Integer, ByVal r As Ratio)
            _ratios(index) = r
        End Sub

        Public Function GetRatio(ByVal index As Integer) As Ratio
            If _ratios(index) Is Nothing Then
                Return New Ratio(1, 1)
            End If
            Return _ratios(index)
        End Function

        Public Sub ReduceAll()
            For Each r As Ratio In _ratios
                If r IsNot Nothing Then r.Reduce()
            Next
        End Sub

        Public Function Clone() As RatioList
            Dim c As New RatioList(_isOutput)
            For i As Integer = 0 To _ratios.Length - 1
                If _ratios(i) IsNot Nothing Then
                    c._ratios(i) = New Ratio(_ratios(i).Numerator, _ratios(i).Denominator)
                End If
            Next
            Return c
        End Function
    End Class
End Namespace
