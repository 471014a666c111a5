Namespace FrequencyPlanner
    ''' <summary>A ratio of two whole numbers, such as a clock to CKIN1 or CKOUT1.</summary>
    Public Class Ratio
        Private _numerator As Long
        Private _denominator As Long

        Public Sub New(ByVal numerator As Long, ByVal denominator As Long)
            _numerator = numerator
            _denominator = denominator
        End Sub

        Public ReadOnly Property Numerator() As Long
            Get
                Return _numerator
            End Get
        End Property

        Public ReadOnly Property Denominator() As Long
            Get
                Return _denominator
            End Get
        End Property

        Public Sub Reduce()
            ' The ratio is reduced in place, and only when the helper returns more than 1, so a
            ' result of 0 or 1 never divides. If it returns 2 for 6 / 4, integer division leaves 3
            ' / 2.
            Dim d As Long = GCD.ComputeGCD_Iterative(_numerator, _denominator)
            If d > 1 Then
                _numerator \= d
                _denominator \= d
            End If
        End Sub

        Public Overrides Function ToString() As String
            ' Formatted as numerator, " / ", denominator, for example "3 / 2".
            Return _numerator.ToString & " / " & _denominator.ToString
        End Function
    End Class
End Namespace
