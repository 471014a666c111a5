Namespace FrequencyPlanner
    ''' <summary>
    ''' The Si5316's plan: CKOUT1 equals CKIN1, FRQSEL[1:0] names the input band, and the dividers
    ''' follow the core's model (f3 = fin / N3, fosc = f3 * N2_HS * N2_LS = fout * N1_HS * NC1_LS).
    ''' </summary>
    Public Class FrequencyPlanValuesSi5316
        Public fin As Long
        Public fout As Long
        Public FRQSEL As String
        Public f3 As Double
        Public fosc As Long
        Public N1_HS As Integer
        Public NC1_LS As Long
        Public N2_HS As Integer
        Public N2_LS As Long
        Public N3 As Long

        ''' <summary>The report text that the Si5316 planner and Glue print.</summary>
        Public Overrides Function ToString() As String
            Return "CKIN Frequencies (MHz)" & vbNewLine & _
                "  CKIN1: " & (fin / 1000000).ToString("f6") & vbNewLine & vbNewLine & _
                "CKOUT Frequencies (MHz)" & vbNewLine & _
                "  CKOUT1: " & (fout / 1000000).ToString("f6") & vbNewLine & vbNewLine & _
                "fosc: " & (fosc / 1000000000).ToString("f6") & " GHz" & vbNewLine & _
                "f3: " & (f3 / 1000000).ToString("f6") & " MHz" & vbNewLine & vbNewLine & _
                "Device Settings" & vbNewLine & _
                "  FRQSEL[1:0]: " & FRQSEL & vbNewLine & vbNewLine & _
                "PLL Divider Settings" & vbNewLine & "(Note: These are not binary register values.)" & vbNewLine & _
                "  N1_HS: " & N1_HS.ToString & vbNewLine & _
                "  NC1_LS: " & NC1_LS.ToString & vbNewLine & _
                "  N2_HS: " & N2_HS.ToString & vbNewLine & _
                "  N2_LS: " & N2_LS.ToString & vbNewLine & _
                "  N31: " & N3.ToString & vbNewLine & vbNewLine
        End Function
    End Class
End Namespace
