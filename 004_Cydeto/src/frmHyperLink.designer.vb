<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHyperLink
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHyperLink))
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.gbLinkOptions = New System.Windows.Forms.GroupBox()
        Me.rbLinkInternal = New System.Windows.Forms.RadioButton()
        Me.rbLinkFile = New System.Windows.Forms.RadioButton()
        Me.rbLinkWebpage = New System.Windows.Forms.RadioButton()
        Me.lbLinkText = New System.Windows.Forms.Label()
        Me.lbLinkTo = New System.Windows.Forms.Label()
        Me.tbLinkDescription = New System.Windows.Forms.TextBox()
        Me.tbLinkTo = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbLinkOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.Location = New System.Drawing.Point(204, 262)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(97, 25)
        Me.cmdAdd.TabIndex = 0
        Me.cmdAdd.Text = "&Add"
        Me.ToolTip1.SetToolTip(Me.cmdAdd, "Add the link")
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'gbLinkOptions
        '
        Me.gbLinkOptions.Controls.Add(Me.rbLinkInternal)
        Me.gbLinkOptions.Controls.Add(Me.rbLinkFile)
        Me.gbLinkOptions.Controls.Add(Me.rbLinkWebpage)
        Me.gbLinkOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbLinkOptions.Location = New System.Drawing.Point(43, 26)
        Me.gbLinkOptions.Name = "gbLinkOptions"
        Me.gbLinkOptions.Size = New System.Drawing.Size(526, 75)
        Me.gbLinkOptions.TabIndex = 2
        Me.gbLinkOptions.TabStop = False
        Me.gbLinkOptions.Text = "Options: "
        '
        'rbLinkInternal
        '
        Me.rbLinkInternal.AutoSize = True
        Me.rbLinkInternal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLinkInternal.Location = New System.Drawing.Point(343, 29)
        Me.rbLinkInternal.Name = "rbLinkInternal"
        Me.rbLinkInternal.Size = New System.Drawing.Size(144, 17)
        Me.rbLinkInternal.TabIndex = 3
        Me.rbLinkInternal.Text = "Link within this document"
        Me.rbLinkInternal.UseVisualStyleBackColor = True
        '
        'rbLinkFile
        '
        Me.rbLinkFile.AutoSize = True
        Me.rbLinkFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLinkFile.Location = New System.Drawing.Point(188, 29)
        Me.rbLinkFile.Name = "rbLinkFile"
        Me.rbLinkFile.Size = New System.Drawing.Size(41, 17)
        Me.rbLinkFile.TabIndex = 2
        Me.rbLinkFile.Text = "File"
        Me.rbLinkFile.UseVisualStyleBackColor = True
        '
        'rbLinkWebpage
        '
        Me.rbLinkWebpage.AutoSize = True
        Me.rbLinkWebpage.Checked = True
        Me.rbLinkWebpage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbLinkWebpage.Location = New System.Drawing.Point(18, 29)
        Me.rbLinkWebpage.Name = "rbLinkWebpage"
        Me.rbLinkWebpage.Size = New System.Drawing.Size(76, 17)
        Me.rbLinkWebpage.TabIndex = 0
        Me.rbLinkWebpage.TabStop = True
        Me.rbLinkWebpage.Text = "Web Page"
        Me.rbLinkWebpage.UseVisualStyleBackColor = True
        '
        'lbLinkText
        '
        Me.lbLinkText.AutoSize = True
        Me.lbLinkText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLinkText.Location = New System.Drawing.Point(40, 125)
        Me.lbLinkText.Name = "lbLinkText"
        Me.lbLinkText.Size = New System.Drawing.Size(110, 13)
        Me.lbLinkText.TabIndex = 3
        Me.lbLinkText.Text = "Hyperlink Description:"
        '
        'lbLinkTo
        '
        Me.lbLinkTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbLinkTo.AutoSize = True
        Me.lbLinkTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLinkTo.Location = New System.Drawing.Point(40, 187)
        Me.lbLinkTo.Name = "lbLinkTo"
        Me.lbLinkTo.Size = New System.Drawing.Size(49, 13)
        Me.lbLinkTo.TabIndex = 4
        Me.lbLinkTo.Text = "Link To: "
        '
        'tbLinkDescription
        '
        Me.tbLinkDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLinkDescription.Location = New System.Drawing.Point(43, 147)
        Me.tbLinkDescription.Name = "tbLinkDescription"
        Me.tbLinkDescription.Size = New System.Drawing.Size(401, 20)
        Me.tbLinkDescription.TabIndex = 5
        '
        'tbLinkTo
        '
        Me.tbLinkTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbLinkTo.Location = New System.Drawing.Point(43, 203)
        Me.tbLinkTo.Name = "tbLinkTo"
        Me.tbLinkTo.Size = New System.Drawing.Size(402, 20)
        Me.tbLinkTo.TabIndex = 6
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.Location = New System.Drawing.Point(472, 198)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(97, 25)
        Me.cmdBrowse.TabIndex = 7
        Me.cmdBrowse.Text = "&Browse..."
        Me.ToolTip1.SetToolTip(Me.cmdBrowse, "Browse to the location")
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.Location = New System.Drawing.Point(43, 262)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(97, 25)
        Me.cmdDelete.TabIndex = 8
        Me.cmdDelete.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.cmdDelete, "Delete the link")
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(348, 262)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(97, 25)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "Exit dialog")
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Location = New System.Drawing.Point(472, 262)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(97, 25)
        Me.cmdHelp.TabIndex = 10
        Me.cmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'frmHyperLink
        '
        Me.AcceptButton = Me.cmdAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(600, 315)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.tbLinkTo)
        Me.Controls.Add(Me.tbLinkDescription)
        Me.Controls.Add(Me.lbLinkTo)
        Me.Controls.Add(Me.lbLinkText)
        Me.Controls.Add(Me.gbLinkOptions)
        Me.Controls.Add(Me.cmdAdd)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHyperLink"
        Me.ShowInTaskbar = False
        Me.Text = "Add/Edit Hyperlink"
        Me.gbLinkOptions.ResumeLayout(False)
        Me.gbLinkOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents gbLinkOptions As System.Windows.Forms.GroupBox
    Friend WithEvents rbLinkWebpage As System.Windows.Forms.RadioButton
    Friend WithEvents rbLinkFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbLinkInternal As System.Windows.Forms.RadioButton
    Friend WithEvents lbLinkText As System.Windows.Forms.Label
    Friend WithEvents lbLinkTo As System.Windows.Forms.Label
    Friend WithEvents tbLinkDescription As System.Windows.Forms.TextBox
    Friend WithEvents tbLinkTo As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
