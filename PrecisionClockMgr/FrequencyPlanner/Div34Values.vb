Namespace FrequencyPlanner
    ''' <summary>The CKOUT3 and CKOUT4 frequencies that the DIV34 pins allow, in Hz.</summary>
    Public Class Div34Values
        Private _frequencyHz As New ArrayList

        Public ReadOnly Property Count() As Integer
            Get
                Return _frequencyHz.Count
            End Get
        End Property

        Public Function GetItem_FrequencyHz(ByVal i As Integer) As Double
            Return _frequencyHz(i)
        End Function

        Friend Sub Add(ByVal frequencyHz As Double)
            _frequencyHz.Add(frequencyHz)
        End Sub
    End Class
End Namespace
