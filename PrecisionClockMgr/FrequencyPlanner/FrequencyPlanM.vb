Namespace FrequencyPlanner
    ''' <summary>
    ''' One divider plan of a register-controlled chip (frequencies in Hz):
    ''' f3 = fin_n / N3n, fosc = f3 * N2, fout_n = fosc / (N1_HS * NCn_LS), N1 = N1_HS * NC1_LS,
    ''' N2 = N2_HS * N2_LS.
    ''' </summary>
    Public Class FrequencyPlanM
        Public inputRatios As RatioList
        Public outputRatios As RatioList
        ''' <summary>CKOUT1 to CKIN1, reduced.</summary>
        Public numerator As Long
        Public denominator As Long
        Public fin1 As Long
        Public fin2 As Long
        Public fin3 As Long
        Public fin4 As Long
        Public fout1 As Long
        Public fout2 As Long
        Public fout3 As Long
        Public fout4 As Long
        Public fout5 As Long
        Public fosc As Long
        ''' <summary>The XA-XB crystal of a free-run plan; 0 otherwise.</summary>
        Public xaxbFreq As Double
        Public f3 As Double
        Public N1 As Long
        Public N1_HS As Integer
        Public N2 As Long
        Public N2_HS As Integer
        Public N2_LS As Long
        Public N31 As Long
        Public N32 As Long
        ''' <summary>With frame sync, N33 and N34 hold CLKIN3RATE and CLKIN4RATE (divide by 2^N).</summary>
        Public N33 As Long
        Public N34 As Long
        Public NC1_LS As Long
        Public NC2_LS As Long
        Public NC3_LS As Long
        Public NC4_LS As Long
        Public NC5_LS As Long
        Public useFSYNC As Boolean
        Public useNarrowband As Boolean
        Public useFreeRun As Boolean
    End Class

    ''' <summary>The plan as the forms and Glue name it.</summary>
    Public Class FrequencyPlanValuesM
        Inherits FrequencyPlanM
    End Class
End Namespace
