Partial Public Class cltRatioWithReduce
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
    Friend WithEvents lblInputName As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblDivide As System.Windows.Forms.Label
    Friend WithEvents nudNumerator As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudDenominator As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblEq As System.Windows.Forms.Label
    Friend WithEvents lblAnswerName As System.Windows.Forms.Label
    Friend WithEvents lblRatio As System.Windows.Forms.Label
    Friend WithEvents nudFin As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudFout As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCalOutput As System.Windows.Forms.Button
    Friend WithEvents btnCalRatio As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblInputName = New System.Windows.Forms.Label
        Me.lblX = New System.Windows.Forms.Label
        Me.lblDivide = New System.Windows.Forms.Label
        Me.nudNumerator = New System.Windows.Forms.NumericUpDown
        Me.nudDenominator = New System.Windows.Forms.NumericUpDown
        Me.lblEq = New System.Windows.Forms.Label
        Me.lblAnswerName = New System.Windows.Forms.Label
        Me.lblRatio = New System.Windows.Forms.Label
        Me.nudFin = New System.Windows.Forms.NumericUpDown
        Me.nudFout = New System.Windows.Forms.NumericUpDown
        Me.btnCalOutput = New System.Windows.Forms.Button
        Me.btnCalRatio = New System.Windows.Forms.Button
        CType(Me.nudNumerator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDenominator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudFout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblInputName
        '
        Me.lblInputName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInputName.Location = New System.Drawing.Point(8, 24)
        Me.lblInputName.Name = "lblInputName"
        Me.lblInputName.Size = New System.Drawing.Size(100, 24)
        Me.lblInputName.TabIndex = 1
        Me.lblInputName.Text = "CKIN1 (MHz)"
        Me.lblInputName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblX
        '
        Me.lblX.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblX.Location = New System.Drawing.Point(120, 48)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(24, 24)
        Me.lblX.TabIndex = 2
        Me.lblX.Text = "X"
        Me.lblX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDivide
        '
        Me.lblDivide.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDivide.Location = New System.Drawing.Point(144, 40)
        Me.lblDivide.Name = "lblDivide"
        Me.lblDivide.Size = New System.Drawing.Size(168, 24)
        Me.lblDivide.TabIndex = 3
        Me.lblDivide.Text = "___________________"
        Me.lblDivide.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudNumerator
        '
        Me.nudNumerator.Location = New System.Drawing.Point(152, 32)
        Me.nudNumerator.Maximum = New Decimal(New Integer() {-727379968, 232, 0, 0})
        Me.nudNumerator.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudNumerator.Name = "nudNumerator"
        Me.nudNumerator.Size = New System.Drawing.Size(152, 21)
        Me.nudNumerator.TabIndex = 8
        Me.nudNumerator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudNumerator.ThousandsSeparator = True
        Me.nudNumerator.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudDenominator
        '
        Me.nudDenominator.Location = New System.Drawing.Point(152, 64)
        Me.nudDenominator.Maximum = New Decimal(New Integer() {-727379968, 232, 0, 0})
        Me.nudDenominator.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudDenominator.Name = "nudDenominator"
        Me.nudDenominator.Size = New System.Drawing.Size(152, 21)
        Me.nudDenominator.TabIndex = 9
        Me.nudDenominator.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudDenominator.ThousandsSeparator = True
        Me.nudDenominator.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblEq
        '
        Me.lblEq.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEq.Location = New System.Drawing.Point(304, 48)
        Me.lblEq.Name = "lblEq"
        Me.lblEq.Size = New System.Drawing.Size(30, 24)
        Me.lblEq.TabIndex = 10
        Me.lblEq.Text = "="
        Me.lblEq.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAnswerName
        '
        Me.lblAnswerName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnswerName.Location = New System.Drawing.Point(336, 24)
        Me.lblAnswerName.Name = "lblAnswerName"
        Me.lblAnswerName.Size = New System.Drawing.Size(100, 24)
        Me.lblAnswerName.TabIndex = 12
        Me.lblAnswerName.Text = "CKOUT1 (MHz)"
        Me.lblAnswerName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRatio
        '
        Me.lblRatio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRatio.Location = New System.Drawing.Point(152, 8)
        Me.lblRatio.Name = "lblRatio"
        Me.lblRatio.Size = New System.Drawing.Size(136, 24)
        Me.lblRatio.TabIndex = 13
        Me.lblRatio.Text = "CKIN1 to CKOUT1 Ratio"
        Me.lblRatio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudFin
        '
        Me.nudFin.DecimalPlaces = 6
        Me.nudFin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudFin.Location = New System.Drawing.Point(8, 48)
        Me.nudFin.Maximum = New Decimal(New Integer() {1400, 0, 0, 0})
        Me.nudFin.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.nudFin.Name = "nudFin"
        Me.nudFin.Size = New System.Drawing.Size(104, 23)
        Me.nudFin.TabIndex = 14
        Me.nudFin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudFin.Value = New Decimal(New Integer() {1944, 0, 0, 131072})
        '
        'nudFout
        '
        Me.nudFout.DecimalPlaces = 6
        Me.nudFout.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudFout.Location = New System.Drawing.Point(336, 48)
        Me.nudFout.Maximum = New Decimal(New Integer() {-727379968, 232, 0, 0})
        Me.nudFout.Minimum = New Decimal(New Integer() {1, 0, 0, 458752})
        Me.nudFout.Name = "nudFout"
        Me.nudFout.Size = New System.Drawing.Size(104, 23)
        Me.nudFout.TabIndex = 15
        Me.nudFout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudFout.Value = New Decimal(New Integer() {1944, 0, 0, 131072})
        '
        'btnCalOutput
        '
        Me.btnCalOutput.Location = New System.Drawing.Point(168, 88)
        Me.btnCalOutput.Name = "btnCalOutput"
        Me.btnCalOutput.Size = New System.Drawing.Size(112, 23)
        Me.btnCalOutput.TabIndex = 16
        Me.btnCalOutput.Text = "Calculate CKOUT1"
        '
        'btnCalRatio
        '
        Me.btnCalRatio.Location = New System.Drawing.Point(336, 72)
        Me.btnCalRatio.Name = "btnCalRatio"
        Me.btnCalRatio.Size = New System.Drawing.Size(104, 23)
        Me.btnCalRatio.TabIndex = 17
        Me.btnCalRatio.Text = "Calculate Ratio"
        '
        'cltRatioWithReduce
        '
        Me.Controls.Add(Me.btnCalRatio)
        Me.Controls.Add(Me.btnCalOutput)
        Me.Controls.Add(Me.nudFout)
        Me.Controls.Add(Me.nudFin)
        Me.Controls.Add(Me.lblRatio)
        Me.Controls.Add(Me.lblAnswerName)
        Me.Controls.Add(Me.nudDenominator)
        Me.Controls.Add(Me.nudNumerator)
        Me.Controls.Add(Me.lblDivide)
        Me.Controls.Add(Me.lblX)
        Me.Controls.Add(Me.lblInputName)
        Me.Controls.Add(Me.lblEq)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "cltRatioWithReduce"
        Me.Size = New System.Drawing.Size(456, 112)
        CType(Me.nudNumerator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDenominator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudFout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
