Namespace FrequencyPlanner
    Public Class GCD
        ''' <summary>Greatest common divisor by Euclid's algorithm; 0 when both are 0.</summary>
        Public Shared Function ComputeGCD_Iterative(ByVal a As Long, ByVal b As Long) As Long
            a = Math.Abs(a)
            b = Math.Abs(b)
            While b <> 0
                Dim t As Long = a Mod b
                a = b
                b = t
            End While
            Return a
        End Function
    End Class
End Namespace
