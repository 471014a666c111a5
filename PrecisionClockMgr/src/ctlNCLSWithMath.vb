''' <summary>
''' Shows the output-clock equation CKOUT = FOSC / (N1_HS × NCn_LS) for the selected output, with
''' only the low-speed divider editable through nudNC_LS. Property setters, loading, and spinner
''' edits, Leave or Enter all route into ChangeCkoutFreq. That method forces the divider to 1 or an
''' even value, then recomputes _fout in hertz and the display text. Hosts read the result through
''' OutputClockFrequencyHz and learn of divider edits through ChangedLSValue.
''' </summary>
Public Class ctlNCLSWithMath


	Public Event ChangedLSValue()

	''' <summary>
	''' Oscillator frequency in hertz; it is displayed in GHz by dividing by 1e9, so the default
	''' shows 4.860000.
	''' </summary>
	Private _fosc As Long = 4860000000
	Private _HS As Integer = 5
	Private _LS As Integer = 2
	''' <summary>
	''' Output frequency in hertz, recomputed only in the valid-divider branch of ChangeCkoutFreq.
	''' </summary>
	Private _fout As Integer
	Private _mode As CKOUTModeType

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Public Enum CKOUTModeType
		CKOUT1 = 0
		CKOUT2 = 1
		CKOUT3 = 2
		CKOUT4 = 3
		CKOUT5 = 4
	End Enum

    Public Property CKOUTMode() As CKOUTModeType
        Get
            Return _mode
        End Get
        Set(ByVal Value As CKOUTModeType)
            _mode = Value
            UpdateLabels()
        End Set
    End Property

	Public Property LowSpeedDivider() As Integer
		Get
			Return CInt(nudNC_LS.Value)
		End Get
		Set(ByVal Value As Integer)
			nudNC_LS.Value = Value
			ChangeCkoutFreq()
		End Set
	End Property

	Public WriteOnly Property FOSC() As Long
		Set(ByVal Value As Long)
			_fosc = Value
			ChangeCkoutFreq()
		End Set
	End Property

	Public WriteOnly Property N1_HS() As Integer
		Set(ByVal Value As Integer)
			_HS = Value
			ChangeCkoutFreq()
		End Set
	End Property

    Public ReadOnly Property OutputClockFrequencyHz() As Long
        Get
            Return _fout
        End Get
    End Property

	Private Sub UpdateLabels()
		Dim ckoutlabel As String
		Dim equationlabel As String

		Select Case _mode
			Case CKOUTModeType.CKOUT1
				equationlabel = "NC1_LS"
				ckoutlabel = "CKOUT1 (MHz)"
			Case CKOUTModeType.CKOUT2
				equationlabel = "NC2_LS"
				ckoutlabel = "CKOUT2 (MHz)"
			Case CKOUTModeType.CKOUT3
				equationlabel = "NC3_LS"
				ckoutlabel = "CKOUT3 (MHz)"
			Case CKOUTModeType.CKOUT4
				equationlabel = "NC4_LS"
				ckoutlabel = "CKOUT4 (MHz)"
			Case CKOUTModeType.CKOUT5
				equationlabel = "NC5_LS"
				ckoutlabel = "CKOUT5 (MHz)"
		End Select

		lblNCn_LS.Text = equationlabel
		lblCkout.Text = ckoutlabel

		tbxFosc.Text = (_fosc / 1000000000).ToString("f6")
		tbxN1HS.Text = _HS.ToString()

	End Sub

	Public Property EquationVisible() As Boolean
		Get
			' Reports only the spinner's visibility; the setter keeps all equation controls in
			' step with it.
			Return Me.nudNC_LS.Visible
		End Get
		Set(ByVal Value As Boolean)
			Me.lblCkout.Visible = Value
			Me.lblDivide.Visible = Value
			Me.lblEq.Visible = Value
			Me.lblFosc.Visible = Value
			Me.lblN1HS.Visible = Value
			Me.lblNCn_LS.Visible = Value
			Me.lblX.Visible = Value
			Me.tbxCkout.Visible = Value
			Me.tbxFosc.Visible = Value
			Me.tbxN1HS.Visible = Value

			Me.nudNC_LS.Visible = Value
		End Set
	End Property

	Public Property EquationReadOnly() As Boolean
		Get
			Return Me.nudNC_LS.ReadOnly
		End Get
		Set(ByVal Value As Boolean)
			Me.nudNC_LS.ReadOnly = Value

		End Set
	End Property

	Private Sub ctlRatioWithMath_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		UpdateLabels()
		ChangeCkoutFreq()
	End Sub

	Private Sub ratio_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudNC_LS.Leave, nudNC_LS.ValueChanged
		ChangeCkoutFreq()
		' Raised after recalculation, so listeners reading OutputClockFrequencyHz see the updated
		' value.
		RaiseEvent ChangedLSValue()
	End Sub

	Private Sub keydowneventhandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudNC_LS.KeyUp

		If e.KeyData = Keys.Enter Then
			ChangeCkoutFreq()
		End If

	End Sub

	Private Sub ChangeCkoutFreq()
		' Odd dividers other than 1 are bumped to the next even value (3 becomes 4) or clamped to
		' Maximum. Assigning Value raises ValueChanged, which re-enters this method and calculates
		' with the corrected divider.
		If (nudNC_LS.Value <> 1) And (nudNC_LS.Value Mod 2 <> 0) Then
			If ((nudNC_LS.Value + 1) > nudNC_LS.Maximum) Then
				nudNC_LS.Value = nudNC_LS.Maximum
			Else
				nudNC_LS.Value = nudNC_LS.Value + 1
			End If
		Else
			_LS = CInt(nudNC_LS.Value)
			' With the defaults, 4860000000 / (5 × 2) gives 486000000 Hz, shown as 486.000000 MHz.
			_fout = CInt(_fosc / (_HS * _LS))
			tbxFosc.Text = (_fosc / 1000000000).ToString("f6")
			tbxN1HS.Text = _HS.ToString()
			tbxCkout.Text = (_fout / 1000000).ToString("f6")
		End If

	End Sub

End Class
