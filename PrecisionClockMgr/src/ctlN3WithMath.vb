' Computes a clock input frequency as f3 times a divider value taken from a numeric up-down, and
' shows both frequencies in MHz to six decimal places. CKINMode picks which of four input and
' divider captions the labels show. The f3 and result fields are shared state, and ChangeCkinFreq
' is the one place the result is recomputed. It runs when F3_Hz or N3 is set, on Load, when the
' up-down changes or loses focus, and when Enter is released. ChangedN3Value is raised only from
' the up-down's ValueChanged and Leave handler, so setting F3_Hz never raises it.
Partial Public Class ctlN3WithMath
    Inherits System.Windows.Forms.UserControl

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

    Enum CKINModeType
        N31
        N32
        N33
        N34
    End Enum

    ''' <summary>
    ''' f3 in Hz. 16000 shows as 0.016000 MHz.
    ''' </summary>
    Private _f3Frequency As Int64 = 16000
    ''' <summary>
    ''' Result in Hz, written only by ChangeCkinFreq and exposed through CKIN_Hz.
    ''' </summary>
    Private _ckinFrequency As Int64
    Private _ckinName As String
    Private _N3Name As String
    Private _ckinMode As CKINModeType

#Region " Public Properties, Methods, Events "

    '------------------------------------------------------------
    'event to notify consumer of the changes to this control
    Public Event ChangedN3Value()

    '------------------------------------------------------------
    'public properties
    Public Property CKINMode() As CKINModeType
        Get
            Return Me._ckinMode
        End Get
        Set(ByVal Value As CKINModeType)
            Me._ckinMode = Value
            UpdateLabels()
        End Set
    End Property

    Public Property N3() As Integer
        Get
            Return Convert.ToInt32(Me.nudN3.Value)
        End Get
        Set(ByVal Value As Integer)
            ' If the value differs, ValueChanged already recomputes and raises ChangedN3Value. The
            ' explicit call covers an unchanged value.
            Me.nudN3.Value = Value
            ChangeCkinFreq()
        End Set
    End Property

    Public ReadOnly Property CKIN_Hz() As Int64
        Get
            Return _ckinFrequency
        End Get
    End Property

    Private Sub UpdateLabels()
        ' There is no Case Else. An unset mode is the enum's zero member, N31.
        Select Case _ckinMode
            Case CKINModeType.N31
                '--------------------------------------------------------
                _N3Name = "N31"
                _ckinName = "CKIN1 (MHz)"
                '--------------------------------------------------------
            Case CKINModeType.N32
                '--------------------------------------------------------
                _N3Name = "N32"
                _ckinName = "XA-XB/CKIN2 (MHz)"
                '--------------------------------------------------------
            Case CKINModeType.N33
                '--------------------------------------------------------
                _N3Name = "N33"
                _ckinName = "CKIN3 (MHz)"
                '--------------------------------------------------------
            Case CKINModeType.N34
                '--------------------------------------------------------
                _N3Name = "N34"
                _ckinName = "CKIN4 (MHz)"
                '--------------------------------------------------------
        End Select

        Me.lblCkin.Text = _ckinName
        Me.lblN3.Text = _N3Name
        ' Divides Hz by 1000000 and formats with six decimals, for example 16000 to 0.016000.
        Me.tbxF3.Text = (_f3Frequency / 1000000).ToString("f6")
    End Sub

    '------------------------------------------------------------
    Public WriteOnly Property F3_Hz() As Int64
        Set(ByVal Value As Int64)
            ' f3 is stored before the recompute so ChangeCkinFreq uses the new value.
            Me._f3Frequency = Value
            Me.tbxF3.Text = (Value / 1000000).ToString("f6")
            ChangeCkinFreq()
        End Set
    End Property

    Public Property EquationReadOnly() As Boolean
        Get
            Return Me.nudN3.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.nudN3.ReadOnly = Value
        End Set
    End Property

    Public Property EquationVisible() As Boolean
        Get
            Return Me.nudN3.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.nudN3.Visible = Value
            Me.tbxF3.Visible = Value
            Me.tbxCKIN.Visible = Value
            Me.lblX.Visible = Value
            Me.lblEq.Visible = Value
            Me.lblF3.Visible = Value
            Me.lblN3.Visible = Value
            Me.lblCkin.Visible = Value
        End Set
    End Property

#End Region

#Region " Private Properties, Methods, Events "

    Private Sub ctlRatioWithMath_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' f3 starts at 16000 Hz so both boxes show a value on first display. Any F3_Hz set before
        ' Load is kept.
        UpdateLabels()
        ' Fills tbxCKIN from the current N3 value on first display.
        ChangeCkinFreq()
    End Sub

    'if any of the values of this control change, then this is what you call to notify the parent that it needs to change its stuff
    Private Sub ratio_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudN3.ValueChanged, nudN3.Leave
        ' This also runs on Leave, so leaving the box recomputes and notifies the parent even when
        ' the value did not change.
        ChangeCkinFreq()
        RaiseEvent ChangedN3Value()
    End Sub

    Private Sub keydowneventhandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudN3.KeyUp
        ' Only a bare Enter matches, since KeyData includes modifiers. It recomputes without
        ' raising ChangedN3Value.
        If e.KeyData = Keys.Enter Then
            ChangeCkinFreq()
        End If
    End Sub

    Private Sub ChangeCkinFreq()
        ' Int64 times the up-down's Decimal value is worked out in Decimal and converted back to
        ' Int64. For example, 16000 times 40 gives 640000 Hz, shown as 0.640000.
        Me._ckinFrequency = Me._f3Frequency * Me.nudN3.Value
        Me.tbxCKIN.Text = (Me._ckinFrequency / 1000000).ToString("f6")
    End Sub

#End Region

End Class
