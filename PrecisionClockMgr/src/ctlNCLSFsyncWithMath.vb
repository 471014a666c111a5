Option Strict Off
Option Explicit On
Public Class ctlNCLSFsyncWithMath
    Inherits System.Windows.Forms.UserControl
    Dim _ckout2 As Int64
    Dim _LS As Integer = 1
    Dim _fout As Int64

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub


#End Region

    Public Property LowSpeedDivider() As Integer
        Get
            Return nudNC_LS.Value
        End Get
        Set(ByVal Value As Integer)
            ' Values outside 1 to 1048575 are rejected by the control. A changed value also raises
            ' ChangedLSValue.
            nudNC_LS.Value = Value
            ChangeCkoutFreq()
        End Set
    End Property

    Public WriteOnly Property CKOUT2() As Int64
        Set(ByVal value As Int64)
            _ckout2 = value
            ChangeCkoutFreq()
        End Set
    End Property

    Public ReadOnly Property OutputClock5FrequencyHz() As Int64
        Get
            Return _fout
        End Get
    End Property

    Public Event ChangedLSValue()

    Public Property EquationVisible() As Boolean
        Get
            Return nudNC_LS.Visible
        End Get
        Set(ByVal Value As Boolean)
            lblDivide.Visible = Value
            lblEq.Visible = Value
            tbxCkout2.Visible = Value
            tbxFsout.Visible = Value
            nudNC_LS.Visible = Value
            lblCkout2.Visible = Value
            lblFsout.Visible = Value
            lblNC5_LS.Visible = Value
            ' Hiding the equation hides the whole control.
            Me.Visible = Value
        End Set
    End Property

    Private Sub ctlRatioWithMath_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChangeCkoutFreq()
    End Sub

    Private Sub ratio_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudNC_LS.Leave, nudNC_LS.ValueChanged
        ChangeCkoutFreq()
        RaiseEvent ChangedLSValue()
    End Sub

    Private Sub keydowneventhandler(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudNC_LS.KeyUp
        If e.KeyData = Keys.Enter Then
            ChangeCkoutFreq()
        End If
    End Sub

    Private Sub ChangeCkoutFreq()
        ' Odd values other than 1 are stepped up to the next even value, or down at the maximum.
        ' Changing Value raises ValueChanged, which runs this method again with the even value, so
        ' returning here leaves the display update to that call.
        If Not (nudNC_LS.Value = 1) And Not (nudNC_LS.Value Mod 2 = 0) Then
            If nudNC_LS.Value + 1 > nudNC_LS.Maximum Then
                nudNC_LS.Value = nudNC_LS.Maximum - 1
            Else
                nudNC_LS.Value += 1
            End If
            Return
        End If

        ' Shown in MHz to six decimals, so 1 Hz resolution.
        tbxCkout2.Text = (_ckout2 / (1000 * 1000)).ToString("f6")

        _LS = nudNC_LS.Value
        ' Rounded to the nearest whole Hz, e.g. 100,000,000 / 6 gives 16,666,667.
        _fout = _ckout2 / _LS

        tbxFsout.Text = (_fout / (1000 * 1000)).ToString("f6")

    End Sub
End Class
