Namespace FrequencyPlanner
    ''' <summary>
    ''' The divider limits shared by the planners (data sheets of the clock chips):
    ''' N1_HS and N2_HS 4 to 11; NCn_LS 1 or even up to 2^20; N2_LS even up to 2^20; N3 1 to 2^19;
    ''' fosc 4.85 to 5.67 GHz; f3 2 kHz to 2 MHz narrowband, at least 10 MHz wideband.
    ''' </summary>
    Friend Class Dividers
        Friend Const FOSC_MIN_HZ As Double = 4850000000.0
        Friend Const FOSC_MAX_HZ As Double = 5670000000.0
        Friend Const HS_MIN As Integer = 4
        Friend Const HS_MAX As Integer = 11
        Friend Const LS_MAX As Long = 1048576
        Friend Const N3_MAX As Long = 524288
        Friend Const F3_MIN_NARROWBAND_HZ As Double = 2000
        Friend Const F3_MAX_NARROWBAND_HZ As Double = 2000000
        Friend Const F3_MIN_WIDEBAND_HZ As Double = 10000000

        ''' <summary>NCn_LS: 1 or even, up to 2^20.</summary>
        Friend Shared Function IsLegalLS(ByVal ls As Long) As Boolean
            Return ls = 1 OrElse (ls >= 2 AndAlso ls Mod 2 = 0 AndAlso ls <= LS_MAX)
        End Function

        ''' <summary>Splits N2 into N2_HS * N2_LS (N2_LS even), the highest N2_HS first; False if none.</summary>
        Friend Shared Function SplitN2(ByVal n2 As Long, ByRef hs As Integer, ByRef ls As Long) As Boolean
            For h As Integer = HS_MAX To HS_MIN Step -1
                If n2 Mod h = 0 Then
                    Dim l As Long = n2 \ h
                    If l >= 2 AndAlso l Mod 2 = 0 AndAlso l <= LS_MAX Then
                        hs = h
                        ls = l
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

        ''' <summary>Splits N1 into N1_HS * NC1_LS, the highest N1_HS first; False if none.</summary>
        Friend Shared Function SplitN1(ByVal n1 As Long, ByRef hs As Integer, ByRef ls As Long) As Boolean
            For h As Integer = HS_MAX To HS_MIN Step -1
                If n1 Mod h = 0 AndAlso IsLegalLS(n1 \ h) Then
                    hs = h
                    ls = n1 \ h
                    Return True
                End If
            Next
            Return False
        End Function
    End Class
End Namespace
