<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlNCLSFsyncWithMath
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
    Friend WithEvents lblEq As System.Windows.Forms.Label
    Friend WithEvents lblDivide As System.Windows.Forms.Label
    Friend WithEvents nudNC_LS As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCkout2 As System.Windows.Forms.Label
    Friend WithEvents lblFsout As System.Windows.Forms.Label
    Friend WithEvents lblNC5_LS As System.Windows.Forms.Label
    Friend WithEvents tbxCkout2 As System.Windows.Forms.TextBox
    Friend WithEvents tbxFsout As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tbxCkout2 = New System.Windows.Forms.TextBox
        Me.lblCkout2 = New System.Windows.Forms.Label
        Me.nudNC_LS = New System.Windows.Forms.NumericUpDown
        Me.lblEq = New System.Windows.Forms.Label
        Me.lblFsout = New System.Windows.Forms.Label
        Me.tbxFsout = New System.Windows.Forms.TextBox
        Me.lblDivide = New System.Windows.Forms.Label
        Me.lblNC5_LS = New System.Windows.Forms.Label
        CType(Me.nudNC_LS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbxCkout2
        '
        Me.tbxCkout2.Location = New System.Drawing.Point(32, 16)
        Me.tbxCkout2.Name = "tbxCkout2"
        Me.tbxCkout2.ReadOnly = True
        Me.tbxCkout2.Size = New System.Drawing.Size(112, 21)
        Me.tbxCkout2.TabIndex = 0
        Me.tbxCkout2.Text = ""
        '
        'lblCkout2
        '
        Me.lblCkout2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCkout2.Location = New System.Drawing.Point(32, 0)
        Me.lblCkout2.Name = "lblCkout2"
        Me.lblCkout2.Size = New System.Drawing.Size(88, 16)
        Me.lblCkout2.TabIndex = 1
        Me.lblCkout2.Text = "CKOUT2 (MHz)"
        Me.lblCkout2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'nudNC_LS
        '
        Me.nudNC_LS.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudNC_LS.Location = New System.Drawing.Point(32, 48)
        Me.nudNC_LS.Maximum = New Decimal(New Integer() {1048575, 0, 0, 0})
        Me.nudNC_LS.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudNC_LS.Name = "nudNC_LS"
        Me.nudNC_LS.Size = New System.Drawing.Size(112, 21)
        Me.nudNC_LS.TabIndex = 8
        Me.nudNC_LS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudNC_LS.ThousandsSeparator = True
        Me.nudNC_LS.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblEq
        '
        Me.lblEq.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEq.Location = New System.Drawing.Point(176, 32)
        Me.lblEq.Name = "lblEq"
        Me.lblEq.Size = New System.Drawing.Size(30, 24)
        Me.lblEq.TabIndex = 10
        Me.lblEq.Text = "="
        Me.lblEq.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblFsout
        '
        Me.lblFsout.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFsout.Location = New System.Drawing.Point(208, 16)
        Me.lblFsout.Name = "lblFsout"
        Me.lblFsout.Size = New System.Drawing.Size(100, 24)
        Me.lblFsout.TabIndex = 12
        Me.lblFsout.Text = "FS_OUT (MHz)"
        Me.lblFsout.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbxFsout
        '
        Me.tbxFsout.Location = New System.Drawing.Point(208, 40)
        Me.tbxFsout.Name = "tbxFsout"
        Me.tbxFsout.ReadOnly = True
        Me.tbxFsout.TabIndex = 11
        Me.tbxFsout.Text = ""
        '
        'lblDivide
        '
        Me.lblDivide.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDivide.Location = New System.Drawing.Point(16, 24)
        Me.lblDivide.Name = "lblDivide"
        Me.lblDivide.Size = New System.Drawing.Size(152, 24)
        Me.lblDivide.TabIndex = 14
        Me.lblDivide.Text = "___________________"
        Me.lblDivide.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblNC5_LS
        '
        Me.lblNC5_LS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNC5_LS.Location = New System.Drawing.Point(32, 72)
        Me.lblNC5_LS.Name = "lblNC5_LS"
        Me.lblNC5_LS.Size = New System.Drawing.Size(56, 16)
        Me.lblNC5_LS.TabIndex = 16
        Me.lblNC5_LS.Text = "NC5_LS"
        Me.lblNC5_LS.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ctlNCLSFsyncWithMath
        '
        Me.Controls.Add(Me.lblNC5_LS)
        Me.Controls.Add(Me.lblFsout)
        Me.Controls.Add(Me.tbxFsout)
        Me.Controls.Add(Me.lblEq)
        Me.Controls.Add(Me.nudNC_LS)
        Me.Controls.Add(Me.lblCkout2)
        Me.Controls.Add(Me.tbxCkout2)
        Me.Controls.Add(Me.lblDivide)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctlNCLSFsyncWithMath"
        Me.Size = New System.Drawing.Size(328, 96)
        CType(Me.nudNC_LS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
