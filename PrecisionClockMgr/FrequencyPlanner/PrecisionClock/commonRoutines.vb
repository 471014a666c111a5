Namespace PrecisionClock
    ''' <summary>
    ''' Routines shared by the device classes. frmFrequencyPlannerInexact2 imports it and uses none
    ''' of them.
    ''' </summary>
    Public Class commonRoutines
        ''' <summary>The chip's group name in the chip configuration (the name Glue uses for it).</summary>
        Friend Shared Function ChipName(ByVal chip As ChipTypeOption) As String
            Select Case chip
                Case ChipTypeOption.LMK04832 : Return "LMK04832"
                Case ChipTypeOption.LMK04834 : Return "LMK04834"
                Case ChipTypeOption.LMK04816 : Return "LMK04816"
                Case ChipTypeOption.LMK04828 : Return "LMK04828"
                Case ChipTypeOption.LMK04828B : Return "LMK04828B"
                Case ChipTypeOption.LMK04828H : Return "LMK04828H"
                Case ChipTypeOption.LMK04832B : Return "LMK04832B"
                Case ChipTypeOption.LMK01000 : Return "LMK01000"
                Case ChipTypeOption.LMK01801 : Return "LMK01801"
                Case ChipTypeOption.LMK01802 : Return "LMK01802"
                Case ChipTypeOption.LMK04820 : Return "LMK04820"
                Case ChipTypeOption.LMK04826 : Return "LMK04826"
            End Select
            Return chip.ToString
        End Function

        ''' <summary>A stream of a resource of this assembly.</summary>
        Friend Shared Function Resource(ByVal name As String) As System.IO.Stream
            Return GetType(commonRoutines).Assembly.GetManifestResourceStream(name)
        End Function
    End Class
End Namespace
