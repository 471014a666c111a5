Namespace PrecisionClockEVB
    ''' <summary>
    ''' Names the assembly that holds the board's resources, among them the clock chip's reset
    ''' register map PrecisionClockEVB.5368_reset_regMap_all_5jun.txt that Glue.Open writes.
    ''' </summary>
    Public Class Identifier
    End Class
End Namespace
