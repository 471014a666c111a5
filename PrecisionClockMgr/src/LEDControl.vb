' A user control that shows an LED picture beside a text label. The constructor loads four
' embedded PNG bitmaps into an on array and an off array, both indexed by color type. SetImage
' then picks the picture that matches the current state and type. Setting LEDIsOn or LEDType
' refreshes the picture. When the control is not read-only, clicking the label or the picture
' toggles the state, refreshes the picture and raises LEDClicked.
Imports System.IO

Public Class LEDControl

    Public Enum LEDColorType As Byte
        RedGreen = 0
        YellowGray = 1
    End Enum
    '=================================================================
    ' Event, type and private variables

    Public Event LEDClicked(ByVal sender As Object, ByVal e As System.EventArgs)
    Private _isOn As Boolean
    Private _isReadOnly As Boolean
    Private _ledType As LEDColorType
    ''' <summary>
    ''' Two-slot arrays indexed by the LEDColorType byte value: RedGreen (0) uses red for on and
    ''' green for off, and YellowGray (1) uses yellow for on and gray for off.
    ''' </summary>
    Private _ledOn(1) As Bitmap
    Private _ledOff(1) As Bitmap

    '=================================================================
    Public Sub New()
        MyBase.New()
        Dim image As Bitmap

        InitializeComponent()

        Dim assem As System.Reflection.Assembly = Me.GetType.Assembly

        ' Get LED bitmaps (4 total)
        Dim redStream As Stream = assem.GetManifestResourceStream("PrecisionClockMgr.ledred.png")
        ' A resource name that does not match an embedded file makes GetManifestResourceStream
        ' return Nothing.
        image = New Bitmap(redStream)
        _ledOn(LEDColorType.RedGreen) = image

        Dim yellowstream As Stream = assem.GetManifestResourceStream("PrecisionClockMgr.ledyellow.png")
        image = New Bitmap(yellowstream)
        _ledOn(LEDColorType.YellowGray) = image

        Dim greenstream As Stream = assem.GetManifestResourceStream("PrecisionClockMgr.ledgreen.png")
        image = New Bitmap(greenstream)
        _ledOff(LEDColorType.RedGreen) = image

        Dim graystream As Stream = assem.GetManifestResourceStream("PrecisionClockMgr.ledgray.png")
        image = New Bitmap(graystream)
        _ledOff(LEDColorType.YellowGray) = image

        ' The defaults are set before the first SetImage call, so a new control starts off,
        ' showing the green bitmap.
        _isOn = False
        _ledType = LEDColorType.RedGreen
        _isReadOnly = False
        SetImage()

    End Sub


#Region "Properties"
    'bool to get or set LED
    Public Property LEDIsOn() As Boolean
        Get
            Return Me._isOn
        End Get
        Set(ByVal value As Boolean)
            Me._isOn = value
            SetImage()
        End Set
    End Property

    'bool to get or set readonly
    Public Property IsReadOnly() As Boolean
        Get
            Return _isReadOnly
        End Get
        Set(ByVal Value As Boolean)
            _isReadOnly = Value
        End Set
    End Property

    Public Property LEDType() As LEDColorType
        Get
            Return _ledType
        End Get
        Set(ByVal Value As LEDColorType)
            _ledType = Value
            SetImage()
        End Set
    End Property


    Public Property LEDText() As String
        Get
            Return Me.lblLEDText.Text
        End Get
        Set(ByVal Value As String)
            lblLEDText.Text = Value
        End Set
    End Property

    Public Property LEDVisible() As Boolean
        Get
            ' Only the label's visibility is read back, though the setter changes both controls.
            Return Me.lblLEDText.Visible
        End Get
        Set(ByVal value As Boolean)
            lblLEDText.Visible = value
            pbxLed.Visible = value
        End Set
    End Property

    'bool to get or set enabled
    Public Property LEDEnabled() As Boolean
        Get
            Return Me.lblLEDText.Enabled
        End Get
        Set(ByVal value As Boolean)
            lblLEDText.Enabled = value
            pbxLed.Enabled = value
        End Set
    End Property

    Public WriteOnly Property LEDToolTipText() As String
        Set(ByVal value As String)
            ' The same tip goes on both controls, so hovering over either part shows it.
            ToolTip1.SetToolTip(Me.lblLEDText, value)
            ToolTip1.SetToolTip(Me.pbxLed, value)
        End Set
    End Property

#End Region

    Private Sub lblLEDText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLEDText.Click, pbxLed.Click
        ' In read-only mode a click neither toggles the state nor raises LEDClicked.
        If _isReadOnly Then
            Exit Sub
        Else
            ' The state flips before the event is raised, so handlers already see the new LEDIsOn
            ' value.
            Me._isOn = Not Me._isOn
            SetImage()
            RaiseEvent LEDClicked(sender, e)
        End If
    End Sub

    Private Sub SetImage()
        ' For example, with _isOn True and YellowGray (1), this shows _ledOn(1), the yellow
        ' bitmap.
        If _isOn Then
            Me.pbxLed.Image = _ledOn(_ledType)
        Else
            Me.pbxLed.Image = _ledOff(_ledType)
        End If

    End Sub


End Class
