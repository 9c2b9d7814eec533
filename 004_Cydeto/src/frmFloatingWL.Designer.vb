<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFloatingWL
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFloatingWL))
        Me.floatWLTab = New System.Windows.Forms.TabControl()
        Me.cmdEditWL = New System.Windows.Forms.Button()
        Me.DCLLabel = New System.Windows.Forms.Label()
        Me.wordlistCMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.wordlistCMS.SuspendLayout()
        Me.SuspendLayout()
        '
        'floatWLTab
        '
        Me.floatWLTab.Dock = System.Windows.Forms.DockStyle.Top
        Me.floatWLTab.Location = New System.Drawing.Point(0, 0)
        Me.floatWLTab.Name = "floatWLTab"
        Me.floatWLTab.SelectedIndex = 0
        Me.floatWLTab.Size = New System.Drawing.Size(356, 242)
        Me.floatWLTab.TabIndex = 0
        '
        'cmdEditWL
        '
        Me.cmdEditWL.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdEditWL.Location = New System.Drawing.Point(100, 293)
        Me.cmdEditWL.Name = "cmdEditWL"
        Me.cmdEditWL.Size = New System.Drawing.Size(142, 25)
        Me.cmdEditWL.TabIndex = 2
        Me.cmdEditWL.Text = "Edit Word Lists ..."
        Me.cmdEditWL.UseVisualStyleBackColor = True
        '
        'DCLLabel
        '
        Me.DCLLabel.AutoSize = True
        Me.DCLLabel.Location = New System.Drawing.Point(57, 254)
        Me.DCLLabel.Name = "DCLLabel"
        Me.DCLLabel.Size = New System.Drawing.Size(229, 13)
        Me.DCLLabel.TabIndex = 3
        Me.DCLLabel.Text = "Double-click on any word for Word Information."
        '
        'wordlistCMS
        '
        Me.wordlistCMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdCopy})
        Me.wordlistCMS.Name = "wordlistCMS"
        Me.wordlistCMS.Size = New System.Drawing.Size(103, 26)
        '
        'cmdCopy
        '
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(102, 22)
        Me.cmdCopy.Text = "Copy"
        '
        'frmFloatingWL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(356, 320)
        Me.Controls.Add(Me.DCLLabel)
        Me.Controls.Add(Me.cmdEditWL)
        Me.Controls.Add(Me.floatWLTab)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFloatingWL"
        Me.ShowInTaskbar = False
        Me.Text = "Floating Word Lists"
        Me.wordlistCMS.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents floatWLTab As System.Windows.Forms.TabControl
    Friend WithEvents cmdEditWL As System.Windows.Forms.Button
    Friend WithEvents DCLLabel As System.Windows.Forms.Label
    Friend WithEvents wordlistCMS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmdCopy As System.Windows.Forms.ToolStripMenuItem
End Class
