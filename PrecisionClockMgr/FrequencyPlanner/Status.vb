Namespace FrequencyPlanner
    ''' <summary>The answer of a frequency range check: fine, or the reason it is not.</summary>
    Public Class Status
        Private _isFine As Boolean
        Private _feedback As String

        Public Sub New(ByVal isFine As Boolean, ByVal feedback As String)
            _isFine = isFine
            _feedback = feedback
        End Sub

        Public ReadOnly Property isFine() As Boolean
            Get
                Return _isFine
            End Get
        End Property

        Public ReadOnly Property Feedback() As String
            Get
                Return _feedback
            End Get
        End Property
    End Class
End Namespace
