<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNoteSnippet
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNoteSnippet))
        Me.noteSnippetTree = New System.Windows.Forms.TreeView
        Me.treeContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTreeNodeWholeCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTreeNodePartCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.tbNodeSelector = New System.Windows.Forms.TextBox
        Me.treeContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'noteSnippetTree
        '
        Me.noteSnippetTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.noteSnippetTree.Location = New System.Drawing.Point(0, 0)
        Me.noteSnippetTree.Name = "noteSnippetTree"
        Me.noteSnippetTree.Size = New System.Drawing.Size(292, 319)
        Me.noteSnippetTree.TabIndex = 0
        '
        'treeContextMenuStrip
        '
        Me.treeContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTreeNodeWholeCopy, Me.mnuTreeNodePartCopy})
        Me.treeContextMenuStrip.Name = "treeContextMenuStrip"
        Me.treeContextMenuStrip.Size = New System.Drawing.Size(193, 48)
        '
        'mnuTreeNodeWholeCopy
        '
        Me.mnuTreeNodeWholeCopy.Name = "mnuTreeNodeWholeCopy"
        Me.mnuTreeNodeWholeCopy.Size = New System.Drawing.Size(192, 22)
        Me.mnuTreeNodeWholeCopy.Text = "Copy the Whole Node"
        '
        'mnuTreeNodePartCopy
        '
        Me.mnuTreeNodePartCopy.Name = "mnuTreeNodePartCopy"
        Me.mnuTreeNodePartCopy.Size = New System.Drawing.Size(192, 22)
        Me.mnuTreeNodePartCopy.Text = "Copy Part of the Node"
        '
        'tbNodeSelector
        '
        Me.tbNodeSelector.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbNodeSelector.Location = New System.Drawing.Point(33, 137)
        Me.tbNodeSelector.Name = "tbNodeSelector"
        Me.tbNodeSelector.Size = New System.Drawing.Size(114, 20)
        Me.tbNodeSelector.TabIndex = 1
        Me.tbNodeSelector.Visible = False
        '
        'frmNoteSnippet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(292, 319)
        Me.Controls.Add(Me.tbNodeSelector)
        Me.Controls.Add(Me.noteSnippetTree)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNoteSnippet"
        Me.ShowInTaskbar = False
        Me.Text = "Note Snippet"
        Me.TopMost = True
        Me.treeContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents noteSnippetTree As System.Windows.Forms.TreeView
    Friend WithEvents treeContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTreeNodeWholeCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTreeNodePartCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbNodeSelector As System.Windows.Forms.TextBox
End Class
