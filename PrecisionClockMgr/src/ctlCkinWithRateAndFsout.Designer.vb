Partial Public Class ctlCkinWithRateAndFsout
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblEq As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblCkout As System.Windows.Forms.Label
    Friend WithEvents cbxCkinrate As System.Windows.Forms.ComboBox
    Friend WithEvents lblCkinx As System.Windows.Forms.Label
    Friend WithEvents lblCkinrate As System.Windows.Forms.Label
    Friend WithEvents tbxFsout As System.Windows.Forms.TextBox
    Friend WithEvents tbxCkin As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblEq = New System.Windows.Forms.Label
        Me.lblX = New System.Windows.Forms.Label
        Me.lblCkout = New System.Windows.Forms.Label
        Me.tbxFsout = New System.Windows.Forms.TextBox
        Me.cbxCkinrate = New System.Windows.Forms.ComboBox
        Me.lblCkinx = New System.Windows.Forms.Label
        Me.tbxCkin = New System.Windows.Forms.TextBox
        Me.lblCkinrate = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblEq
        '
        Me.lblEq.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEq.Location = New System.Drawing.Point(272, 40)
        Me.lblEq.Name = "lblEq"
        Me.lblEq.Size = New System.Drawing.Size(30, 24)
        Me.lblEq.TabIndex = 12
        Me.lblEq.Text = "="
        Me.lblEq.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblX
        '
        Me.lblX.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblX.Location = New System.Drawing.Point(132, 48)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(24, 24)
        Me.lblX.TabIndex = 11
        Me.lblX.Text = "X"
        Me.lblX.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblCkout
        '
        Me.lblCkout.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCkout.Location = New System.Drawing.Point(16, 24)
        Me.lblCkout.Name = "lblCkout"
        Me.lblCkout.Size = New System.Drawing.Size(100, 24)
        Me.lblCkout.TabIndex = 15
        Me.lblCkout.Text = "FS_OUT (MHz)"
        Me.lblCkout.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbxFsout
        '
        Me.tbxFsout.Location = New System.Drawing.Point(16, 48)
        Me.tbxFsout.Name = "tbxFsout"
        Me.tbxFsout.ReadOnly = True
        Me.tbxFsout.TabIndex = 14
        Me.tbxFsout.Text = ""
        '
        'cbxCkinrate
        '
        Me.cbxCkinrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCkinrate.Location = New System.Drawing.Point(168, 48)
        Me.cbxCkinrate.Name = "cbxCkinrate"
        Me.cbxCkinrate.Size = New System.Drawing.Size(88, 21)
        Me.cbxCkinrate.TabIndex = 16
        '
        'lblCkinx
        '
        Me.lblCkinx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCkinx.Location = New System.Drawing.Point(312, 8)
        Me.lblCkinx.Name = "lblCkinx"
        Me.lblCkinx.Size = New System.Drawing.Size(100, 40)
        Me.lblCkinx.TabIndex = 18
        Me.lblCkinx.Text = "CKINx (MHz)"
        Me.lblCkinx.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbxCkin
        '
        Me.tbxCkin.Location = New System.Drawing.Point(312, 48)
        Me.tbxCkin.Name = "tbxCkin"
        Me.tbxCkin.ReadOnly = True
        Me.tbxCkin.TabIndex = 17
        Me.tbxCkin.Text = ""
        '
        'lblCkinrate
        '
        Me.lblCkinrate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCkinrate.Location = New System.Drawing.Point(168, 24)
        Me.lblCkinrate.Name = "lblCkinrate"
        Me.lblCkinrate.Size = New System.Drawing.Size(100, 24)
        Me.lblCkinrate.TabIndex = 19
        Me.lblCkinrate.Text = "CLKINxRATE"
        Me.lblCkinrate.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ctlCkinWithRateAndFsout
        '
        Me.Controls.Add(Me.lblCkinrate)
        Me.Controls.Add(Me.lblCkinx)
        Me.Controls.Add(Me.tbxCkin)
        Me.Controls.Add(Me.cbxCkinrate)
        Me.Controls.Add(Me.lblCkout)
        Me.Controls.Add(Me.tbxFsout)
        Me.Controls.Add(Me.lblEq)
        Me.Controls.Add(Me.lblX)
        Me.Name = "ctlCkinWithRateAndFsout"
        Me.Size = New System.Drawing.Size(432, 80)
        Me.ResumeLayout(False)

    End Sub

End Class
