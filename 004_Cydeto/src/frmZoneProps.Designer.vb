<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZoneProps
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkWarn As System.Windows.Forms.CheckBox
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents tbAltText As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZoneProps))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.tbZoneNumber = New System.Windows.Forms.TextBox
        Me.chkWarn = New System.Windows.Forms.CheckBox
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.chkOverride = New System.Windows.Forms.CheckBox
        Me.chkGraphic = New System.Windows.Forms.CheckBox
        Me.chkSecondary = New System.Windows.Forms.CheckBox
        Me.chkPrimary = New System.Windows.Forms.CheckBox
        Me.tbAltText = New System.Windows.Forms.TextBox
        Me.OrderLabel = New System.Windows.Forms.Label
        Me.chkSilent = New System.Windows.Forms.CheckBox
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(87, 250)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 41)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "Cancel")
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(8, 250)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 41)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.cmdOK, "OK")
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'tbZoneNumber
        '
        Me.tbZoneNumber.AcceptsReturn = True
        Me.tbZoneNumber.BackColor = System.Drawing.SystemColors.Window
        Me.tbZoneNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tbZoneNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbZoneNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbZoneNumber.Location = New System.Drawing.Point(160, 166)
        Me.tbZoneNumber.MaxLength = 0
        Me.tbZoneNumber.Name = "tbZoneNumber"
        Me.tbZoneNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbZoneNumber.Size = New System.Drawing.Size(25, 20)
        Me.tbZoneNumber.TabIndex = 2
        Me.tbZoneNumber.Text = "99"
        Me.ToolTip1.SetToolTip(Me.tbZoneNumber, "Reading Order")
        '
        'chkWarn
        '
        Me.chkWarn.BackColor = System.Drawing.SystemColors.Control
        Me.chkWarn.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWarn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWarn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWarn.Location = New System.Drawing.Point(16, 184)
        Me.chkWarn.Name = "chkWarn"
        Me.chkWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWarn.Size = New System.Drawing.Size(233, 33)
        Me.chkWarn.TabIndex = 3
        Me.chkWarn.Text = "&Warn before accepting changes"
        Me.chkWarn.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(166, 250)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(73, 41)
        Me.cmdHelp.TabIndex = 7
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkOverride)
        Me.Frame1.Controls.Add(Me.chkGraphic)
        Me.Frame1.Controls.Add(Me.chkSecondary)
        Me.Frame1.Controls.Add(Me.chkPrimary)
        Me.Frame1.Controls.Add(Me.tbAltText)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(233, 153)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Zone Type"
        '
        'chkOverride
        '
        Me.chkOverride.AutoSize = True
        Me.chkOverride.Location = New System.Drawing.Point(16, 91)
        Me.chkOverride.Name = "chkOverride"
        Me.chkOverride.Size = New System.Drawing.Size(93, 18)
        Me.chkOverride.TabIndex = 3
        Me.chkOverride.Text = "&Override OCR"
        Me.chkOverride.UseVisualStyleBackColor = True
        '
        'chkGraphic
        '
        Me.chkGraphic.AutoSize = True
        Me.chkGraphic.Location = New System.Drawing.Point(16, 67)
        Me.chkGraphic.Name = "chkGraphic"
        Me.chkGraphic.Size = New System.Drawing.Size(64, 18)
        Me.chkGraphic.TabIndex = 2
        Me.chkGraphic.Text = "&Graphic"
        Me.chkGraphic.UseVisualStyleBackColor = True
        '
        'chkSecondary
        '
        Me.chkSecondary.AutoSize = True
        Me.chkSecondary.Location = New System.Drawing.Point(16, 43)
        Me.chkSecondary.Name = "chkSecondary"
        Me.chkSecondary.Size = New System.Drawing.Size(102, 18)
        Me.chkSecondary.TabIndex = 1
        Me.chkSecondary.Text = "&Secondary Text"
        Me.chkSecondary.UseVisualStyleBackColor = True
        '
        'chkPrimary
        '
        Me.chkPrimary.AutoSize = True
        Me.chkPrimary.Location = New System.Drawing.Point(16, 19)
        Me.chkPrimary.Name = "chkPrimary"
        Me.chkPrimary.Size = New System.Drawing.Size(85, 18)
        Me.chkPrimary.TabIndex = 0
        Me.chkPrimary.Text = "&Primary Text"
        Me.chkPrimary.UseVisualStyleBackColor = True
        '
        'tbAltText
        '
        Me.tbAltText.AcceptsReturn = True
        Me.tbAltText.BackColor = System.Drawing.SystemColors.Window
        Me.tbAltText.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.tbAltText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbAltText.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbAltText.Location = New System.Drawing.Point(32, 115)
        Me.tbAltText.MaxLength = 0
        Me.tbAltText.Name = "tbAltText"
        Me.tbAltText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tbAltText.Size = New System.Drawing.Size(190, 20)
        Me.tbAltText.TabIndex = 4
        '
        'OrderLabel
        '
        Me.OrderLabel.BackColor = System.Drawing.SystemColors.Control
        Me.OrderLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.OrderLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OrderLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OrderLabel.Location = New System.Drawing.Point(8, 168)
        Me.OrderLabel.Name = "OrderLabel"
        Me.OrderLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OrderLabel.Size = New System.Drawing.Size(137, 17)
        Me.OrderLabel.TabIndex = 1
        Me.OrderLabel.Text = "&Reading Order:"
        Me.OrderLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkSilent
        '
        Me.chkSilent.BackColor = System.Drawing.SystemColors.Control
        Me.chkSilent.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSilent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSilent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSilent.Location = New System.Drawing.Point(16, 211)
        Me.chkSilent.Name = "chkSilent"
        Me.chkSilent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSilent.Size = New System.Drawing.Size(233, 33)
        Me.chkSilent.TabIndex = 4
        Me.chkSilent.Text = "&Silent"
        Me.chkSilent.UseVisualStyleBackColor = False
        '
        'frmZoneProps
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(251, 304)
        Me.Controls.Add(Me.chkSilent)
        Me.Controls.Add(Me.chkWarn)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.tbZoneNumber)
        Me.Controls.Add(Me.OrderLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 24)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmZoneProps"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Zone Properties"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents tbZoneNumber As System.Windows.Forms.TextBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents OrderLabel As System.Windows.Forms.Label
    Friend WithEvents chkOverride As System.Windows.Forms.CheckBox
    Friend WithEvents chkGraphic As System.Windows.Forms.CheckBox
    Friend WithEvents chkSecondary As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrimary As System.Windows.Forms.CheckBox
    Public WithEvents chkSilent As System.Windows.Forms.CheckBox
#End Region
End Class
