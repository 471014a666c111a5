Imports System.Threading
Imports Xunit

''' <summary>
''' Runs the program's windows on a thread of their own, as the program does, and answers the
''' modal windows they open: a list of steps drives the planner dialog one step a tick, message
''' boxes are closed (their text kept) and a save dialog is given a file name.
''' </summary>
Friend Class UI
    Public Messages As New List(Of String)
    Public SaveAs As String

    Public Shared Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    body()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Public Shared Iterator Function All(ByVal c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each g As Control In All(k)
                Yield g
            Next
        Next
    End Function

    Public Shared Function Find(Of T As Control)(ByVal c As Control, ByVal name As String) As T
        Return CType(c.Controls.Find(name, True)(0), T)
    End Function

    Public Shared Sub Click(ByVal c As Control, ByVal name As String)
        Find(Of Button)(c, name).PerformClick()
    End Sub

    ''' <summary>Types the frequencies (MHz) into the dialog's first ratio control and lets it work out the ratio.</summary>
    Public Shared Sub SetFrequencies(ByVal d As Form, ByVal finMHz As Decimal, ByVal foutMHz As Decimal)
        Dim c As cltRatioWithReduce = All(d).OfType(Of cltRatioWithReduce).First()
        Find(Of NumericUpDown)(c, "nudFin").Value = finMHz
        Find(Of NumericUpDown)(c, "nudFout").Value = foutMHz
        Click(c, "btnCalRatio")
    End Sub

    ''' <summary>
    ''' Calls open, which shows a modal dialog, and runs the steps on that dialog. A step that fails
    ''' closes the dialog and its exception is thrown here.
    ''' </summary>
    Public Sub Drive(ByVal open As Action, ByVal ParamArray steps() As Action(Of Form))
        Dim queue As New Queue(Of Action(Of Form))(steps)
        Dim failure As Exception = Nothing
        Dim busy As Boolean
        Dim stepper As New System.Windows.Forms.Timer With {.Interval = 20}
        Dim answerer As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler answerer.Tick, Sub() Answer()
        AddHandler stepper.Tick, Sub()
                                     Dim d As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                                     If busy OrElse d Is Nothing OrElse queue.Count = 0 OrElse Not d.GetType.FullName.StartsWith("PrecisionClockMgr.") Then Return
                                     busy = True
                                     Try
                                         queue.Dequeue()(d)
                                     Catch ex As Exception
                                         failure = ex
                                         queue.Clear()
                                         d.Close()
                                     End Try
                                     busy = False
                                 End Sub
        stepper.Start()
        answerer.Start()
        Try
            open()
        Finally
            stepper.Dispose()
            answerer.Dispose()
        End Try
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.Empty(queue)
    End Sub

    Private Sub Answer()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType.Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.Close()
            ElseIf f.GetType.Name = "DialogForm" Then
                All(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = SaveAs
                All(f).OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
            End If
        Next
    End Sub
End Class
