''' <summary>
''' A composite control that pairs a NumericUpDown with a caption Label and a shared ToolTip,
''' exposing their settings through forwarding properties. Changes reach the host through one
''' parameterless ControlValueChanged event, which is raised by the box's own ValueChanged, by an
''' Enter key release, by leaving the box and by either value setter. One edit can therefore produce
''' several notifications, so handlers should read the current value rather than count events.
''' </summary>
Public Class ctlNumberBox
    ' Public Events
    Public Event ControlValueChanged()

    ' Public Properties
    Public Property ControlMax() As Decimal
        Get
            Return NumericUpDown.Maximum
        End Get
        Set(ByVal value As Decimal)
            ' NumericUpDown pulls Value and Minimum down to a lowered Maximum, so the order in
            ' which the limits are set matters.
            NumericUpDown.Maximum = value
        End Set
    End Property

    Public Property ControlMin() As Decimal
        Get
            Return NumericUpDown.Minimum
        End Get
        Set(ByVal value As Decimal)
            NumericUpDown.Minimum = value
        End Set
    End Property

    ''' <summary>
    ''' Alias of ControlMax; both read and write the same Maximum.
    ''' </summary>
    Public Property ControlMaximum() As Decimal
        Get
            Return NumericUpDown.Maximum
        End Get
        Set(ByVal value As Decimal)
            NumericUpDown.Maximum = value
        End Set
    End Property

    ''' <summary>
    ''' Alias of ControlMin; both read and write the same Minimum.
    ''' </summary>
    Public Property ControlMinimum() As Decimal
        Get
            Return NumericUpDown.Minimum
        End Get
        Set(ByVal value As Decimal)
            NumericUpDown.Minimum = value
        End Set
    End Property


    Public Property ControlIncrement() As Decimal
        Get
            Return NumericUpDown.Increment
        End Get
        Set(ByVal value As Decimal)
            NumericUpDown.Increment = value
        End Set
    End Property

    Public Property ControlText() As String
        Get
            Return Label.Text
        End Get
        Set(ByVal value As String)
            Label.Text = value
        End Set
    End Property

    Public Property ControlReadOnly() As Boolean
        Get
            Return NumericUpDown.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            NumericUpDown.ReadOnly = value
        End Set
    End Property

    Public Property ControlEnable() As Boolean
        Get
            Return NumericUpDown.Enabled
        End Get
        Set(ByVal value As Boolean)
            NumericUpDown.Enabled = value
        End Set
    End Property

    Public Property ControlDecimalPlaces() As Integer
        Get
            Return NumericUpDown.DecimalPlaces
        End Get
        Set(ByVal value As Integer)
            NumericUpDown.DecimalPlaces = value
        End Set
    End Property

    Public Property ControlVisible() As Boolean
        Get
            ' Only the box's visibility is reported, although the setter changes both the box and
            ' the label.
            Return NumericUpDown.Visible
        End Get
        Set(ByVal value As Boolean)
            NumericUpDown.Visible = value
            Label.Visible = value
        End Set
    End Property

    Public Property ControlHexadecimal() As Boolean
        Get
            Return NumericUpDown.Hexadecimal
        End Get
        Set(ByVal value As Boolean)
            NumericUpDown.Hexadecimal = value
        End Set
    End Property

    Public Property ControlToolTip() As String
        Get
            ' Read from the box alone; the setter copies the same text to the label.
            Return ToolTip.GetToolTip(NumericUpDown)
        End Get
        Set(ByVal value As String)
            ToolTip.SetToolTip(NumericUpDown, value)
            ToolTip.SetToolTip(Label, value)
        End Set
    End Property

    Public Property ControlValueDouble() As Double
        Get
            Return Convert.ToDouble(NumericUpDown.Value)
        End Get
        Set(ByVal value As Double)
            ' The Double is converted to Decimal, and a result outside Minimum..Maximum throws,
            ' e.g. 150 with limits 0..100.
            NumericUpDown.Value = value
            ' Raised even when the value is unchanged, and again via ValueChanged when it differs.
            RaiseEvent ControlValueChanged()
        End Set
    End Property

    Public Property ControlValue() As Long
        Get
            ' Convert.ToInt64 rounds to the nearest even integer, so 2.5 reads as 2 and 3.5 as 4.
            Return Convert.ToInt64(NumericUpDown.Value)
        End Get
        Set(ByVal value As Long)
            NumericUpDown.Value = value
            RaiseEvent ControlValueChanged()
        End Set
    End Property

    Private Sub NumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown.ValueChanged
        RaiseEvent ControlValueChanged()
    End Sub

    Private Sub NumericUpDown_KeyUp1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' Enter notifies listeners even when the value has not changed.
            RaiseEvent ControlValueChanged()
        End If
    End Sub

    Private Sub NumericUpDown_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown.Leave
        ' Losing focus always notifies, whether or not anything was edited.
        RaiseEvent ControlValueChanged()
    End Sub

End Class
