<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmBookmarks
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
	Public WithEvents HelpButton_Renamed As System.Windows.Forms.Button
	Public WithEvents Option2 As System.Windows.Forms.RadioButton
	Public WithEvents Option1 As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.Panel
	Public WithEvents Bookmark As System.Windows.Forms.TextBox
	Public WithEvents GoToButton As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents Delete As System.Windows.Forms.Button
	Public WithEvents cmdAdd As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Line1 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBookmarks))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpButton_Renamed = New System.Windows.Forms.Button
        Me.Bookmark = New System.Windows.Forms.TextBox
        Me.GoToButton = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.Delete = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.Panel
        Me.Option2 = New System.Windows.Forms.RadioButton
        Me.Option1 = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Line1 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tvwBookMarks = New System.Windows.Forms.TreeView
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'HelpButton_Renamed
        '
        Me.HelpButton_Renamed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.HelpButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpButton_Renamed.Location = New System.Drawing.Point(288, 240)
        Me.HelpButton_Renamed.Name = "HelpButton_Renamed"
        Me.HelpButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton_Renamed.Size = New System.Drawing.Size(97, 25)
        Me.HelpButton_Renamed.TabIndex = 10
        Me.HelpButton_Renamed.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.HelpButton_Renamed, "Help")
        Me.HelpButton_Renamed.UseVisualStyleBackColor = True
        '
        'Bookmark
        '
        Me.Bookmark.AcceptsReturn = True
        Me.Bookmark.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bookmark.BackColor = System.Drawing.SystemColors.Window
        Me.Bookmark.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Bookmark.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bookmark.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Bookmark.Location = New System.Drawing.Point(16, 24)
        Me.Bookmark.MaxLength = 0
        Me.Bookmark.Name = "Bookmark"
        Me.Bookmark.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Bookmark.Size = New System.Drawing.Size(257, 20)
        Me.Bookmark.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.Bookmark, "Bookmark Description")
        '
        'GoToButton
        '
        Me.GoToButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GoToButton.BackColor = System.Drawing.SystemColors.Control
        Me.GoToButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.GoToButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GoToButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GoToButton.Location = New System.Drawing.Point(288, 120)
        Me.GoToButton.Name = "GoToButton"
        Me.GoToButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GoToButton.Size = New System.Drawing.Size(97, 25)
        Me.GoToButton.TabIndex = 8
        Me.GoToButton.Text = "&Go To"
        Me.ToolTip1.SetToolTip(Me.GoToButton, "Go To Bookmark")
        Me.GoToButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(288, 280)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(97, 25)
        Me.OKButton.TabIndex = 11
        Me.OKButton.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.OKButton, "Close bookmarks")
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'Delete
        '
        Me.Delete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Delete.BackColor = System.Drawing.SystemColors.Control
        Me.Delete.Cursor = System.Windows.Forms.Cursors.Default
        Me.Delete.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Delete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Delete.Location = New System.Drawing.Point(288, 160)
        Me.Delete.Name = "Delete"
        Me.Delete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Delete.Size = New System.Drawing.Size(97, 25)
        Me.Delete.TabIndex = 9
        Me.Delete.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.Delete, "Delete Bookmark")
        Me.Delete.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(288, 24)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(97, 25)
        Me.cmdAdd.TabIndex = 2
        Me.cmdAdd.Text = "&Add"
        Me.ToolTip1.SetToolTip(Me.cmdAdd, "Add Bookmark")
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Option2)
        Me.Frame1.Controls.Add(Me.Option1)
        Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 94)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(369, 23)
        Me.Frame1.TabIndex = 4
        Me.Frame1.Text = "List bookmarks in"
        '
        'Option2
        '
        Me.Option2.BackColor = System.Drawing.SystemColors.Control
        Me.Option2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option2.Location = New System.Drawing.Point(200, 0)
        Me.Option2.Name = "Option2"
        Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option2.Size = New System.Drawing.Size(175, 17)
        Me.Option2.TabIndex = 6
        Me.Option2.TabStop = True
        Me.Option2.Text = "&Reading order"
        Me.Option2.UseVisualStyleBackColor = True
        '
        'Option1
        '
        Me.Option1.BackColor = System.Drawing.SystemColors.Control
        Me.Option1.Checked = True
        Me.Option1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Option1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option1.Location = New System.Drawing.Point(16, 0)
        Me.Option1.Name = "Option1"
        Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option1.Size = New System.Drawing.Size(191, 16)
        Me.Option1.TabIndex = 5
        Me.Option1.TabStop = True
        Me.Option1.Text = "Alpha&betic order"
        Me.Option1.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(145, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "List Bookmarks in"
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(0, 64)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(400, 1)
        Me.Line1.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(73, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "De&scription"
        '
        'tvwBookMarks
        '
        Me.tvwBookMarks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvwBookMarks.Location = New System.Drawing.Point(16, 120)
        Me.tvwBookMarks.Name = "tvwBookMarks"
        Me.tvwBookMarks.Size = New System.Drawing.Size(256, 184)
        Me.tvwBookMarks.TabIndex = 13
        '
        'frmBookmarks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(399, 315)
        Me.Controls.Add(Me.tvwBookMarks)
        Me.Controls.Add(Me.HelpButton_Renamed)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Bookmark)
        Me.Controls.Add(Me.GoToButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.Delete)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 24)
        Me.MaximizeBox = False
        Me.Name = "frmBookmarks"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Bookmarks"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents tvwBookMarks As System.Windows.Forms.TreeView
#End Region 
End Class
