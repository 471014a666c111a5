Namespace FrequencyPlanner
    ''' <summary>
    ''' One setting of a pin-controlled chip, as its frequency table holds it. The dividers follow the
    ''' core's model: f3 = fin / N3, fosc = f3 * N2_HS * N2_LS = fout * N1_HS * N1_LS.
    ''' </summary>
    Public Class FrequencyPlanValuesPin
        Public fin As Long
        Public fout As Long
        ''' <summary>FS_OUT in Hz (fout / NFS); 0 where the setting has no frame-sync divider.</summary>
        Public fsyncout As Double
        Public f3 As Double
        Public multiFactor As String
        Public numerator As Long
        Public denominator As Long
        Public tableName As String
        Public FRQSEL As String
        Public FRQTBL As String
        Public settingNumber As Integer
        Public useFSYNC As Boolean
        ''' <summary>True for a setting of the narrowband table (f3 of 2 kHz to 2 MHz).</summary>
        Public useNarrowband As Boolean
        Public NFS As Long
        Public N1_HS As Integer
        Public N1_LS As Long
        Public N2_HS As Integer
        Public N2_LS As Long
        Public N3 As Long

        Public ReadOnly Property fosc() As Double
            Get
                Return f3 * N2_HS * N2_LS
            End Get
        End Property
    End Class
End Namespace
