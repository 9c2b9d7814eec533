<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPictureProps
	Inherits System.Windows.Forms.Form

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
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents HelpButton_Renamed As System.Windows.Forms.Button
	Public WithEvents ApplyButton As System.Windows.Forms.Button
	Public WithEvents ComboBoxBaseline As System.Windows.Forms.ComboBox
	Public WithEvents ComboBoxFrame As System.Windows.Forms.ComboBox
	Public WithEvents TextBoxWidth As System.Windows.Forms.TextBox
	Public WithEvents TextBoxHeight As System.Windows.Forms.TextBox
	Public WithEvents LabelWidthUnits As System.Windows.Forms.Label
	Public WithEvents LabelHeightUnits As System.Windows.Forms.Label
	Public WithEvents LabelFrame As System.Windows.Forms.Label
	Public WithEvents LabelBaseline As System.Windows.Forms.Label
	Public WithEvents LabelWidth As System.Windows.Forms.Label
	Public WithEvents LabelHeight As System.Windows.Forms.Label
	Public WithEvents ImageCaptionTextBox As System.Windows.Forms.TextBox
    Public WithEvents ImageCaptionLabel As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPictureProps))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.HelpButton_Renamed = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.ComboBoxBaseline = New System.Windows.Forms.ComboBox()
        Me.ComboBoxFrame = New System.Windows.Forms.ComboBox()
        Me.TextBoxWidth = New System.Windows.Forms.TextBox()
        Me.TextBoxHeight = New System.Windows.Forms.TextBox()
        Me.LabelWidthUnits = New System.Windows.Forms.Label()
        Me.LabelHeightUnits = New System.Windows.Forms.Label()
        Me.LabelFrame = New System.Windows.Forms.Label()
        Me.LabelBaseline = New System.Windows.Forms.Label()
        Me.LabelWidth = New System.Windows.Forms.Label()
        Me.LabelHeight = New System.Windows.Forms.Label()
        Me.ImageCaptionLabel = New System.Windows.Forms.Label()
        Me.ImageCaptionTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(13, 168)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(80, 33)
        Me.OKButton.TabIndex = 5
        Me.OKButton.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.OKButton, "Save changes and exit")
        Me.OKButton.UseVisualStyleBackColor = False
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(100, 168)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(80, 33)
        Me.CancelButton_Renamed.TabIndex = 6
        Me.CancelButton_Renamed.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.CancelButton_Renamed, "Discard changes and exit")
        Me.CancelButton_Renamed.UseVisualStyleBackColor = False
        '
        'HelpButton_Renamed
        '
        Me.HelpButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.HelpButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpButton_Renamed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpButton_Renamed.Location = New System.Drawing.Point(275, 168)
        Me.HelpButton_Renamed.Name = "HelpButton_Renamed"
        Me.HelpButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton_Renamed.Size = New System.Drawing.Size(80, 33)
        Me.HelpButton_Renamed.TabIndex = 8
        Me.HelpButton_Renamed.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.HelpButton_Renamed, "Help")
        Me.HelpButton_Renamed.UseVisualStyleBackColor = False
        '
        'ApplyButton
        '
        Me.ApplyButton.BackColor = System.Drawing.SystemColors.Control
        Me.ApplyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.ApplyButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ApplyButton.Location = New System.Drawing.Point(188, 168)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ApplyButton.Size = New System.Drawing.Size(80, 33)
        Me.ApplyButton.TabIndex = 7
        Me.ApplyButton.Text = "&Apply"
        Me.ToolTip1.SetToolTip(Me.ApplyButton, "Save Changes")
        Me.ApplyButton.UseVisualStyleBackColor = False
        '
        'ComboBoxBaseline
        '
        Me.ComboBoxBaseline.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxBaseline.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBoxBaseline.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBaseline.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxBaseline.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBoxBaseline.Items.AddRange(New Object() {"Top", "Middle", "Bottom"})
        Me.ComboBoxBaseline.Location = New System.Drawing.Point(144, 88)
        Me.ComboBoxBaseline.Name = "ComboBoxBaseline"
        Me.ComboBoxBaseline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxBaseline.Size = New System.Drawing.Size(85, 24)
        Me.ComboBoxBaseline.TabIndex = 2
        '
        'ComboBoxFrame
        '
        Me.ComboBoxFrame.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBoxFrame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFrame.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxFrame.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBoxFrame.Items.AddRange(New Object() {"None", "Single", "Shadow", "3D Up", "3D Down"})
        Me.ComboBoxFrame.Location = New System.Drawing.Point(144, 128)
        Me.ComboBoxFrame.Name = "ComboBoxFrame"
        Me.ComboBoxFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxFrame.Size = New System.Drawing.Size(85, 24)
        Me.ComboBoxFrame.TabIndex = 3
        '
        'TextBoxWidth
        '
        Me.TextBoxWidth.AcceptsReturn = True
        Me.TextBoxWidth.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBoxWidth.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxWidth.Location = New System.Drawing.Point(144, 48)
        Me.TextBoxWidth.MaxLength = 0
        Me.TextBoxWidth.Name = "TextBoxWidth"
        Me.TextBoxWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxWidth.Size = New System.Drawing.Size(85, 22)
        Me.TextBoxWidth.TabIndex = 1
        Me.TextBoxWidth.Text = "Text1"
        '
        'TextBoxHeight
        '
        Me.TextBoxHeight.AcceptsReturn = True
        Me.TextBoxHeight.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxHeight.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextBoxHeight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxHeight.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBoxHeight.Location = New System.Drawing.Point(144, 8)
        Me.TextBoxHeight.MaxLength = 0
        Me.TextBoxHeight.Name = "TextBoxHeight"
        Me.TextBoxHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxHeight.Size = New System.Drawing.Size(85, 22)
        Me.TextBoxHeight.TabIndex = 0
        Me.TextBoxHeight.Text = "Text1"
        '
        'LabelWidthUnits
        '
        Me.LabelWidthUnits.BackColor = System.Drawing.SystemColors.Control
        Me.LabelWidthUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelWidthUnits.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelWidthUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelWidthUnits.Location = New System.Drawing.Point(236, 51)
        Me.LabelWidthUnits.Name = "LabelWidthUnits"
        Me.LabelWidthUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelWidthUnits.Size = New System.Drawing.Size(49, 17)
        Me.LabelWidthUnits.TabIndex = 13
        Me.LabelWidthUnits.Text = "in."
        '
        'LabelHeightUnits
        '
        Me.LabelHeightUnits.BackColor = System.Drawing.SystemColors.Control
        Me.LabelHeightUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelHeightUnits.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelHeightUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelHeightUnits.Location = New System.Drawing.Point(236, 11)
        Me.LabelHeightUnits.Name = "LabelHeightUnits"
        Me.LabelHeightUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelHeightUnits.Size = New System.Drawing.Size(49, 17)
        Me.LabelHeightUnits.TabIndex = 12
        Me.LabelHeightUnits.Text = "in."
        '
        'LabelFrame
        '
        Me.LabelFrame.BackColor = System.Drawing.SystemColors.Control
        Me.LabelFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelFrame.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelFrame.Location = New System.Drawing.Point(8, 131)
        Me.LabelFrame.Name = "LabelFrame"
        Me.LabelFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelFrame.Size = New System.Drawing.Size(129, 17)
        Me.LabelFrame.TabIndex = 11
        Me.LabelFrame.Text = "Border"
        Me.LabelFrame.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelBaseline
        '
        Me.LabelBaseline.BackColor = System.Drawing.SystemColors.Control
        Me.LabelBaseline.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelBaseline.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBaseline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelBaseline.Location = New System.Drawing.Point(8, 91)
        Me.LabelBaseline.Name = "LabelBaseline"
        Me.LabelBaseline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelBaseline.Size = New System.Drawing.Size(129, 17)
        Me.LabelBaseline.TabIndex = 10
        Me.LabelBaseline.Text = "Vertical alignment"
        Me.LabelBaseline.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelWidth
        '
        Me.LabelWidth.BackColor = System.Drawing.SystemColors.Control
        Me.LabelWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelWidth.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelWidth.Location = New System.Drawing.Point(8, 51)
        Me.LabelWidth.Name = "LabelWidth"
        Me.LabelWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelWidth.Size = New System.Drawing.Size(129, 17)
        Me.LabelWidth.TabIndex = 9
        Me.LabelWidth.Text = "Width"
        Me.LabelWidth.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelHeight
        '
        Me.LabelHeight.BackColor = System.Drawing.SystemColors.Control
        Me.LabelHeight.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelHeight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelHeight.Location = New System.Drawing.Point(8, 11)
        Me.LabelHeight.Name = "LabelHeight"
        Me.LabelHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelHeight.Size = New System.Drawing.Size(129, 17)
        Me.LabelHeight.TabIndex = 8
        Me.LabelHeight.Text = "Height"
        Me.LabelHeight.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageCaptionLabel
        '
        Me.ImageCaptionLabel.BackColor = System.Drawing.SystemColors.Control
        Me.ImageCaptionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageCaptionLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageCaptionLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ImageCaptionLabel.Location = New System.Drawing.Point(10, 168)
        Me.ImageCaptionLabel.Name = "ImageCaptionLabel"
        Me.ImageCaptionLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImageCaptionLabel.Size = New System.Drawing.Size(129, 17)
        Me.ImageCaptionLabel.TabIndex = 11
        Me.ImageCaptionLabel.Text = "Border"
        Me.ImageCaptionLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ImageCaptionLabel.Visible = False
        '
        'ImageCaptionTextBox
        '
        Me.ImageCaptionTextBox.AcceptsReturn = True
        Me.ImageCaptionTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ImageCaptionTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ImageCaptionTextBox.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImageCaptionTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ImageCaptionTextBox.Location = New System.Drawing.Point(144, 168)
        Me.ImageCaptionTextBox.MaxLength = 0
        Me.ImageCaptionTextBox.Name = "ImageCaptionTextBox"
        Me.ImageCaptionTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImageCaptionTextBox.Size = New System.Drawing.Size(200, 22)
        Me.ImageCaptionTextBox.TabIndex = 4
        Me.ImageCaptionTextBox.Visible = False
        '
        'frmPictureProps
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(367, 213)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.HelpButton_Renamed)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.ComboBoxBaseline)
        Me.Controls.Add(Me.ComboBoxFrame)
        Me.Controls.Add(Me.TextBoxWidth)
        Me.Controls.Add(Me.TextBoxHeight)
        Me.Controls.Add(Me.LabelWidthUnits)
        Me.Controls.Add(Me.LabelHeightUnits)
        Me.Controls.Add(Me.LabelFrame)
        Me.Controls.Add(Me.LabelBaseline)
        Me.Controls.Add(Me.LabelWidth)
        Me.Controls.Add(Me.LabelHeight)
        Me.Controls.Add(Me.ImageCaptionLabel)
        Me.Controls.Add(Me.ImageCaptionTextBox)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(184, 250)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPictureProps"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Picture Properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
End Class
