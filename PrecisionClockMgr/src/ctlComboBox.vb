' Wraps a combo box with a caption label and a shared tooltip, and passes items, selection,
' enabled and visible state through to the inner controls. Changes to the selection are reported
' to the host by the parameterless Selected_Index_Changed event, whether the user makes them or
' code sets SelectedIndex.
Partial Public Class ctlComboBox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Sub AddItem(ByVal item As Object)
        Me.ComboBox1.Items.Add(item)
    End Sub
    Public Delegate Sub Selected_Index_ChangedEventHandler()
    Public Event Selected_Index_Changed As Selected_Index_ChangedEventHandler

    Default Public Property ControlItem(ByVal index As Integer) As Object
        Get
            Return Me.ComboBox1.Items.Item(index)
        End Get
        Set(ByVal Value As Object)
            Me.ComboBox1.Items.Item(index) = Value
        End Set
    End Property

    Public Property ControlText() As String
        Get
            Return Me.lblControlText.Text
        End Get
        Set(ByVal Value As String)
            Me.lblControlText.Text = Value
        End Set
    End Property
    Public Property SelectedIndex() As Integer
        Get
            Return Me.ComboBox1.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            ' A different index makes the inner combo fire its own change event, whose handler
            ' calls back into this setter with an equal value and so raises the event. The same
            ' index raises it directly, so each successful set raises the event exactly once, even
            ' when nothing changed.
            If Me.ComboBox1.SelectedIndex <> Value Then
                Me.ComboBox1.SelectedIndex = Value
            Else
                RaiseEvent Selected_Index_Changed()
            End If
        End Set
    End Property

    Public Property ControlEnabled() As Boolean
        Get
            Return Me.ComboBox1.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.ComboBox1.Enabled = Value
        End Set
    End Property
    Public Property ControlVisible() As Boolean
        Get
            Return Me.ComboBox1.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.ComboBox1.Visible = Value
            Me.lblControlText.Visible = Value
            ' Also sets the user control's own visibility, so the whole control is hidden or
            ' shown, not only its children.
            Me.Visible = Value
        End Set
    End Property
    Public Property ControlToolTip() As String
        Get
            ' Only the label's tooltip is read back; the setter keeps the combo's tooltip equal to
            ' it.
            Return ToolTip1.GetToolTip(lblControlText)
        End Get
        Set(ByVal Value As String)
            ToolTip1.SetToolTip(lblControlText, Value)
            ToolTip1.SetToolTip(ComboBox1, Value)
        End Set
    End Property


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Routes user changes through the setter, which sees an equal index and raises
        ' Selected_Index_Changed.
        SelectedIndex = Me.ComboBox1.SelectedIndex
    End Sub
End Class
