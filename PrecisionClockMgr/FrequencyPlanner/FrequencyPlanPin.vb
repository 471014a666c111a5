Namespace FrequencyPlanner
    ''' <summary>
    ''' Plans a pin-controlled chip from its frequency table (FrequencyTable.xml, shipped in this
    ''' assembly, read through 009's frequencyTable classes). Each FrequencyTypeOption is one table,
    ''' whose entries carry the tableName of the option. The f3 windows of the two chip kinds do not
    ''' overlap (narrowband 2 kHz to 2 MHz, wideband from 10 MHz), so a narrowband chip takes the
    ''' entries marked narrowBandOnly and a wideband chip the others.
    ''' </summary>
    Public Class FrequencyPlanPin
        Public Enum FrequencyTypeOption
            Datacom
            SONET
            SONETtoDatacom
        End Enum

        Private Const TABLE_RESOURCE As String = "FrequencyPlanner.FrequencyTable.xml"

        Private _useNarrowband As Boolean

        Public Sub New(ByVal useNarrowband As Boolean)
            _useNarrowband = useNarrowband
        End Sub

        ''' <summary>The input frequencies (Long, Hz) of the table, lowest first.</summary>
        Public Function GetInputFreqs(ByVal type As FrequencyTypeOption) As ArrayList
            Dim freqs As New ArrayList
            For Each plan As FrequencyPlanValuesPin In ReadTable(type)
                If Not freqs.Contains(plan.fin) Then
                    freqs.Add(plan.fin)
                End If
            Next
            freqs.Sort()
            Return freqs
        End Function

        ''' <summary>
        ''' The settings of the table for one input frequency, in table order. With frame sync only
        ''' settings that have a frame-sync divider are given.
        ''' </summary>
        Public Function GetEntries(ByVal type As FrequencyTypeOption, ByVal finHz As Long, ByVal useFsync As Boolean) As ArrayList
            Dim entries As New ArrayList
            For Each plan As FrequencyPlanValuesPin In ReadTable(type)
                If plan.fin = finHz And (plan.NFS > 0 Or Not useFsync) Then
                    plan.useFSYNC = useFsync
                    entries.Add(plan)
                End If
            Next
            Return entries
        End Function

        Private Function ReadTable(ByVal type As FrequencyTypeOption) As ArrayList
            Dim xml As String
            Using reader As New System.IO.StreamReader(GetType(FrequencyPlanPin).Assembly.GetManifestResourceStream(TABLE_RESOURCE))
                xml = reader.ReadToEnd()
            End Using
            Dim table As New frequencyTable.frequencyTableType(New frequencyTable.frequencyTableDoc().LoadFromString(xml))
            Dim plans As New ArrayList
            For i As Integer = 0 To table.entryCount - 1
                Dim entry As frequencyTable.entryType = table.GetentryAt(i)
                If String.Compare(entry.tableName.ToString, type.ToString, True) = 0 And _
                    entry.narrowBandOnly.BoolValue = _useNarrowband Then
                    Dim plan As New FrequencyPlanValuesPin
                    plan.tableName = entry.tableName.ToString
                    plan.FRQTBL = entry.frqtbl.ToString
                    plan.FRQSEL = entry.frqsel.ToString
                    plan.settingNumber = entry.settingNumber.Value
                    plan.useNarrowband = _useNarrowband
                    plan.fin = entry.fin.Value
                    plan.fout = entry.fout.Value
                    plan.multiFactor = entry.multiplicationFactor.ToString
                    plan.numerator = entry.numerator.Value
                    plan.denominator = entry.denominator.Value
                    plan.NFS = entry.nfs.Value
                    plan.N1_HS = entry.n1_hs.Value
                    plan.N1_LS = entry.n1_ls.Value
                    plan.N2_HS = entry.n2_hs.Value
                    plan.N2_LS = entry.n2_ls.Value
                    plan.N3 = entry.n3.Value
                    plan.f3 = plan.fin / plan.N3
                    If plan.NFS > 0 Then
                        plan.fsyncout = plan.fout / plan.NFS
                    End If
                    plans.Add(plan)
                End If
            Next
            Return plans
        End Function
    End Class
End Namespace
