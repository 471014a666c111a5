' Lets the user pick a clock-input rate multiplier and shows the nominal input frequency it gives
' for an output frequency. Load fills the rate list with powers of two from 1 to 128, then seeds
' the output at 1 MHz. After that, SetFsout and each new rate selection recompute the input as
' rate times output, in Hz, and display it in MHz to six decimals. The two Long fields hold the
' shared state, read back through CalculatedInputFrequency.
Partial Public Class ctlCkinWithRateAndFsout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub ctlCkinWithRateAndFsout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim allItems As System.Windows.Forms.ComboBox.ObjectCollection = Me.cbxCkinrate.Items
        allItems.Add("1")
        allItems.Add("2")
        allItems.Add("4")
        allItems.Add("8")
        allItems.Add("16")
        allItems.Add("32")
        allItems.Add("64")
        allItems.Add("128")
        allItems = Nothing
        ' Selecting index 0 fires the change handler while _fsOut is still 0, so the input stays 0
        ' until SetFsout on the next line recomputes it.
        Me.cbxCkinrate.SelectedIndex = 0
        SetFsout(1000000)
    End Sub
    Dim _inputFreqHz, _fsOut As Long
    Public Sub SetFsout(ByVal fsout As Long)
        _fsOut = fsout
        Me.tbxFsout.Text = (fsout / 1000000).ToString("f6")
        ' The input is the selected rate times the output frequency, or the output frequency
        ' itself while no rate is selected.
        If Me.cbxCkinrate.SelectedItem Is Nothing Then
            Me._inputFreqHz = Me._fsOut
            Me.tbxCkin.Text = Me.tbxFsout.Text
        Else
            ' Reuses the handler's calculation: for example, output 1000000 with rate "8" gives
            ' 8000000 Hz, shown as "8.000000".
            cbxCkinrate_SelectedIndexChanged(Me.cbxCkinrate, EventArgs.Empty)
        End If
    End Sub
    Public Sub SetChannel(ByVal channel As Byte)
        Me.lblCkinrate.Text = "CLKIN" & channel.ToString & "RATE"
        Me.lblCkinx.Text = "Nominal CKIN" & channel.ToString
    End Sub
    Public ReadOnly Property CalculatedInputFrequency() As Long
        Get
            Return Me._inputFreqHz
        End Get
    End Property


    Private Sub cbxCkinrate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxCkinrate.SelectedIndexChanged
        Me._inputFreqHz = CLng(Me.cbxCkinrate.SelectedItem) * Me._fsOut
        Me.tbxCkin.Text = (Me._inputFreqHz / 1000000).ToString("f6")
    End Sub
    Public ReadOnly Property CKINxRATEVal() As Integer
        Get
            Return CInt(Me.cbxCkinrate.SelectedItem)
        End Get
    End Property
    Public ReadOnly Property CKINxRATEBit() As Integer
        Get
            ' The list holds powers of two in ascending order, so the index is the base-2 exponent
            ' of the rate; "16" gives 4.
            Return Me.cbxCkinrate.SelectedIndex
        End Get
    End Property

End Class
