<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpenMultiDocAssignment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpenMultiDocAssignment))
        Me.lbDescription = New System.Windows.Forms.Label()
        Me.lblDocument = New System.Windows.Forms.Label()
        Me.lbDocuments = New System.Windows.Forms.ListBox()
        Me.cmdGo = New System.Windows.Forms.Button()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.tbDescription = New System.Windows.Forms.TextBox()
        Me.DocImages = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdRead = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbDescription
        '
        Me.lbDescription.AutoSize = True
        Me.lbDescription.Location = New System.Drawing.Point(9, 9)
        Me.lbDescription.Name = "lbDescription"
        Me.lbDescription.Size = New System.Drawing.Size(120, 13)
        Me.lbDescription.TabIndex = 0
        Me.lbDescription.Text = "Assignment Description:"
        '
        'lblDocument
        '
        Me.lblDocument.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblDocument.AutoSize = True
        Me.lblDocument.Location = New System.Drawing.Point(9, 307)
        Me.lblDocument.Name = "lblDocument"
        Me.lblDocument.Size = New System.Drawing.Size(240, 13)
        Me.lblDocument.TabIndex = 3
        Me.lblDocument.Text = "Please choose the document(s) you want to start:"
        '
        'lbDocuments
        '
        Me.lbDocuments.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbDocuments.FormattingEnabled = True
        Me.lbDocuments.Location = New System.Drawing.Point(12, 338)
        Me.lbDocuments.Name = "lbDocuments"
        Me.lbDocuments.Size = New System.Drawing.Size(301, 121)
        Me.lbDocuments.TabIndex = 4
        '
        'cmdGo
        '
        Me.cmdGo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdGo.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdGo.Location = New System.Drawing.Point(12, 478)
        Me.cmdGo.Name = "cmdGo"
        Me.cmdGo.Size = New System.Drawing.Size(115, 30)
        Me.cmdGo.TabIndex = 5
        Me.cmdGo.Text = "&Go"
        Me.cmdGo.UseVisualStyleBackColor = True
        '
        'cmdBack
        '
        Me.cmdBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdBack.Location = New System.Drawing.Point(198, 478)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(115, 30)
        Me.cmdBack.TabIndex = 6
        Me.cmdBack.Text = "&Back to List"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'tbDescription
        '
        Me.tbDescription.Location = New System.Drawing.Point(12, 31)
        Me.tbDescription.Multiline = True
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.ReadOnly = True
        Me.tbDescription.Size = New System.Drawing.Size(301, 210)
        Me.tbDescription.TabIndex = 1
        '
        'DocImages
        '
        Me.DocImages.ImageStream = CType(resources.GetObject("DocImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.DocImages.TransparentColor = System.Drawing.Color.Transparent
        Me.DocImages.Images.SetKeyName(0, "star_16px.png")
        '
        'cmdRead
        '
        Me.cmdRead.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdRead.Location = New System.Drawing.Point(99, 263)
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.Size = New System.Drawing.Size(115, 30)
        Me.cmdRead.TabIndex = 2
        Me.cmdRead.UseVisualStyleBackColor = True
        '
        'frmOpenMultiDocAssignment
        '
        Me.AcceptButton = Me.cmdGo
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdBack
        Me.ClientSize = New System.Drawing.Size(333, 529)
        Me.Controls.Add(Me.cmdRead)
        Me.Controls.Add(Me.tbDescription)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cmdGo)
        Me.Controls.Add(Me.lbDocuments)
        Me.Controls.Add(Me.lblDocument)
        Me.Controls.Add(Me.lbDescription)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpenMultiDocAssignment"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbDescription As System.Windows.Forms.Label
    Friend WithEvents lblDocument As System.Windows.Forms.Label
    Friend WithEvents lbDocuments As System.Windows.Forms.ListBox
    Friend WithEvents cmdGo As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents tbDescription As System.Windows.Forms.TextBox
    Friend WithEvents DocImages As System.Windows.Forms.ImageList
    Friend WithEvents cmdRead As System.Windows.Forms.Button
End Class
