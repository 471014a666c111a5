<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LEDControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents pbxLed As System.Windows.Forms.PictureBox
    Private WithEvents lblLEDText As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
           Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pbxLed = New System.Windows.Forms.PictureBox
        Me.lblLEDText = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'pbxLed
        '
        Me.pbxLed.Location = New System.Drawing.Point(0, 2)
        Me.pbxLed.Name = "pbxLed"
        Me.pbxLed.Size = New System.Drawing.Size(15, 14)
        Me.pbxLed.TabIndex = 0
        Me.pbxLed.TabStop = False
        '
        'lblLEDText
        '
        Me.lblLEDText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLEDText.Location = New System.Drawing.Point(16, 1)
        Me.lblLEDText.Name = "lblLEDText"
        Me.lblLEDText.Size = New System.Drawing.Size(128, 23)
        Me.lblLEDText.TabIndex = 1
        Me.lblLEDText.Text = "LED Text"
        '
        'LEDControl
        '
        Me.Controls.Add(Me.lblLEDText)
        Me.Controls.Add(Me.pbxLed)
        Me.Name = "LEDControl"
        Me.Size = New System.Drawing.Size(150, 24)
        Me.ResumeLayout(False)

    End Sub

End Class
