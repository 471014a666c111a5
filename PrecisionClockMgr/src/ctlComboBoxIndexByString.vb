' Wraps a combo box so each entry carries a string key: the calling program adds, reads, replaces
' and selects entries by key instead of by position. AddItem appends to the combo's items and to
' the private key list together, so position i in one always matches position i in the other.
' Lookups use IndexOf on the key list and then index into the combo. Selection changes in the
' combo are re-raised as the control's own parameterless event. The label text, enabled state,
' visibility and tooltip are passed through to the inner controls.
Partial Public Class ctlComboBoxIndexByString
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        '------------------------------------------------------------------------------------------------------

        Me._keys = New ArrayList
    End Sub

    ''' <summary>
    ''' Keys in the same order as ComboBox1.Items. Lookup by key stays correct only while items are
    ''' added through AddItem, and with duplicate keys IndexOf finds only the first.
    ''' </summary>
    Private _keys As ArrayList

#Region " Public Properties, Methods, Events "

    '-----------------------------------------------------------------------------------------------------
    'this would be used to issue a header into the LB while still connected to the calling program's index
    Public Sub AddItem(ByVal key As String, ByVal item As Object)
        Me.ComboBox1.Items.Add(item)
        Me._keys.Add(key)
    End Sub

    Default Public Property ControlItem(ByVal key As String) As String
        Get
            ' An unknown key gives -1 and the getter falls through, returning Nothing. After
            ' AddItem("a", x) and AddItem("b", y), key "b" gives index 1 and returns y.
            Dim i As Integer = Me._keys.IndexOf(key)
            If i > -1 Then
                Return Me.ComboBox1.Items(i)
            Else
                'return nothing
            End If
        End Get
        Set(ByVal Value As String)
            Dim i As Integer = Me._keys.IndexOf(key)
            If i > -1 Then
                ' Replaces only the displayed item, so the key still finds it afterwards. Unknown
                ' keys are ignored.
                Me.ComboBox1.Items(i) = Value
                Return
            Else
                'do nothing
            End If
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
            Me.ComboBox1.SelectedIndex = Value
        End Set
    End Property

    Public Property SelectedString() As String
        Get
            ' With no selection SelectedIndex is -1, which ArrayList.Item rejects with an
            ' ArgumentOutOfRangeException.
            Return Me._keys.Item(Me.ComboBox1.SelectedIndex)
        End Get
        Set(ByVal Value As String)
            ' An unknown key leaves the selection as it is. A real change in SelectedIndex also
            ' fires the control's SelectedIndexChanged through the handler below.
            Dim idx As Integer = Me._keys.IndexOf(Value)
            If idx > -1 Then
                Me.ComboBox1.SelectedIndex = Me._keys.IndexOf(Value)
            Else
                'do nothing
            End If
        End Set
    End Property

    Public Event SelectedIndexChanged()

#End Region

#Region " Private Properties, Methods, Events "

    ''' <summary>
    ''' Fires for user picks and for the SelectedIndex or SelectedString setters alike.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        RaiseEvent SelectedIndexChanged()
    End Sub

#End Region

#Region " Public Control Properties Mapping "

    '--------------------------------------------

    Property ControlEnabled() As Boolean
        Get
            Return Me.ComboBox1.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.ComboBox1.Enabled = Value
        End Set
    End Property

    Property ControlVisible() As Boolean
        Get
            Return Me.ComboBox1.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' Shows or hides the combo, its label and the whole control together, while the getter
            ' reads only the combo.
            Me.ComboBox1.Visible = Value
            Me.lblControlText.Visible = Value
            Me.Visible = Value
        End Set
    End Property

    Property ControlToolTip() As String
        Get
            Return Me.ToolTip1.GetToolTip(Me.lblControlText)
        End Get
        Set(ByVal Value As String)
            ' Gives the label and the combo the same tip, and the getter reads back the label's.
            Me.ToolTip1.SetToolTip(Me.lblControlText, Value)
            Me.ToolTip1.SetToolTip(Me.ComboBox1, Value)
        End Set
    End Property

#End Region

End Class
