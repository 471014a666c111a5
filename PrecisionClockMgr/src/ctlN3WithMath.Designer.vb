Partial Public Class ctlN3WithMath
    Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	Friend WithEvents lblX As System.Windows.Forms.Label
	Friend WithEvents lblEq As System.Windows.Forms.Label
	Friend WithEvents tbxF3 As System.Windows.Forms.TextBox
	Friend WithEvents nudN3 As System.Windows.Forms.NumericUpDown
	Friend WithEvents lblF3 As System.Windows.Forms.Label
	Friend WithEvents lblN3 As System.Windows.Forms.Label
	Friend WithEvents lblCkin As System.Windows.Forms.Label
	Friend WithEvents tbxCKIN As System.Windows.Forms.TextBox

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tbxF3 = New System.Windows.Forms.TextBox
        Me.lblF3 = New System.Windows.Forms.Label
        Me.lblX = New System.Windows.Forms.Label
        Me.nudN3 = New System.Windows.Forms.NumericUpDown
        Me.lblEq = New System.Windows.Forms.Label
        Me.lblCkin = New System.Windows.Forms.Label
        Me.tbxCKIN = New System.Windows.Forms.TextBox
        Me.lblN3 = New System.Windows.Forms.Label
        CType(Me.nudN3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbxF3
        '
        Me.tbxF3.Location = New System.Drawing.Point(8, 40)
        Me.tbxF3.Name = "tbxF3"
        Me.tbxF3.ReadOnly = True
        Me.tbxF3.TabIndex = 0
        Me.tbxF3.Text = ""
        '
        'lblF3
        '
        Me.lblF3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblF3.Location = New System.Drawing.Point(8, 16)
        Me.lblF3.Name = "lblF3"
        Me.lblF3.Size = New System.Drawing.Size(100, 24)
        Me.lblF3.TabIndex = 1
        Me.lblF3.Text = "f3 (MHz)"
        Me.lblF3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblX
        '
        Me.lblX.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblX.Location = New System.Drawing.Point(120, 32)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(24, 24)
        Me.lblX.TabIndex = 2
        Me.lblX.Text = "X"
        Me.lblX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudN3
        '
        Me.nudN3.Location = New System.Drawing.Point(152, 40)
        Me.nudN3.Maximum = New Decimal(New Integer() {524288, 0, 0, 0})
        Me.nudN3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudN3.Name = "nudN3"
        Me.nudN3.Size = New System.Drawing.Size(128, 21)
        Me.nudN3.TabIndex = 8
        Me.nudN3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudN3.ThousandsSeparator = True
        Me.nudN3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblEq
        '
        Me.lblEq.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEq.Location = New System.Drawing.Point(288, 32)
        Me.lblEq.Name = "lblEq"
        Me.lblEq.Size = New System.Drawing.Size(30, 24)
        Me.lblEq.TabIndex = 10
        Me.lblEq.Text = "="
        Me.lblEq.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCkin
        '
        Me.lblCkin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCkin.Location = New System.Drawing.Point(328, 8)
        Me.lblCkin.Name = "lblCkin"
        Me.lblCkin.Size = New System.Drawing.Size(112, 32)
        Me.lblCkin.TabIndex = 12
        Me.lblCkin.Text = "CKIN (MHz)"
        Me.lblCkin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbxCKIN
        '
        Me.tbxCKIN.Location = New System.Drawing.Point(328, 40)
        Me.tbxCKIN.Name = "tbxCKIN"
        Me.tbxCKIN.ReadOnly = True
        Me.tbxCKIN.TabIndex = 11
        Me.tbxCKIN.Text = ""
        '
        'lblN3
        '
        Me.lblN3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblN3.Location = New System.Drawing.Point(152, 16)
        Me.lblN3.Name = "lblN3"
        Me.lblN3.Size = New System.Drawing.Size(80, 24)
        Me.lblN3.TabIndex = 13
        Me.lblN3.Text = "N3"
        Me.lblN3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctlN3WithMath
        '
        Me.Controls.Add(Me.lblN3)
        Me.Controls.Add(Me.lblCkin)
        Me.Controls.Add(Me.tbxCKIN)
        Me.Controls.Add(Me.lblEq)
        Me.Controls.Add(Me.nudN3)
        Me.Controls.Add(Me.lblX)
        Me.Controls.Add(Me.lblF3)
        Me.Controls.Add(Me.tbxF3)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctlN3WithMath"
        Me.Size = New System.Drawing.Size(440, 80)
        CType(Me.nudN3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
