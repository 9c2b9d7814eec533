<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWordInformation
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
        Me.wordTextBox = New System.Windows.Forms.TextBox()
        Me.relatedWordsLabel = New System.Windows.Forms.Label()
        Me.definitionLabel = New System.Windows.Forms.Label()
        Me.mainEntryLabel = New System.Windows.Forms.Label()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.relatedWordList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.readButton = New System.Windows.Forms.Button()
        Me.definitionTextBox = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'wordTextBox
        '
        Me.wordTextBox.AcceptsReturn = True
        Me.wordTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.wordTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.wordTextBox.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wordTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.wordTextBox.Location = New System.Drawing.Point(12, 31)
        Me.wordTextBox.MaxLength = 0
        Me.wordTextBox.Name = "wordTextBox"
        Me.wordTextBox.ReadOnly = True
        Me.wordTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wordTextBox.Size = New System.Drawing.Size(243, 22)
        Me.wordTextBox.TabIndex = 24
        Me.wordTextBox.Text = "Text1"
        '
        'relatedWordsLabel
        '
        Me.relatedWordsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.relatedWordsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.relatedWordsLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.relatedWordsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.relatedWordsLabel.Location = New System.Drawing.Point(7, 206)
        Me.relatedWordsLabel.Name = "relatedWordsLabel"
        Me.relatedWordsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.relatedWordsLabel.Size = New System.Drawing.Size(145, 21)
        Me.relatedWordsLabel.TabIndex = 27
        Me.relatedWordsLabel.Text = "Related words"
        '
        'definitionLabel
        '
        Me.definitionLabel.BackColor = System.Drawing.SystemColors.Control
        Me.definitionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.definitionLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.definitionLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.definitionLabel.Location = New System.Drawing.Point(14, 80)
        Me.definitionLabel.Name = "definitionLabel"
        Me.definitionLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.definitionLabel.Size = New System.Drawing.Size(138, 21)
        Me.definitionLabel.TabIndex = 25
        Me.definitionLabel.Text = "Definition"
        '
        'mainEntryLabel
        '
        Me.mainEntryLabel.BackColor = System.Drawing.SystemColors.Control
        Me.mainEntryLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.mainEntryLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mainEntryLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mainEntryLabel.Location = New System.Drawing.Point(9, 7)
        Me.mainEntryLabel.Name = "mainEntryLabel"
        Me.mainEntryLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.mainEntryLabel.Size = New System.Drawing.Size(65, 21)
        Me.mainEntryLabel.TabIndex = 23
        Me.mainEntryLabel.Text = "Word"
        '
        'CloseButton
        '
        Me.CloseButton.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.CloseButton.Location = New System.Drawing.Point(83, 335)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(113, 41)
        Me.CloseButton.TabIndex = 33
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'relatedWordList
        '
        Me.relatedWordList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.relatedWordList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.relatedWordList.Location = New System.Drawing.Point(12, 231)
        Me.relatedWordList.MultiSelect = False
        Me.relatedWordList.Name = "relatedWordList"
        Me.relatedWordList.Size = New System.Drawing.Size(243, 85)
        Me.relatedWordList.TabIndex = 34
        Me.relatedWordList.UseCompatibleStateImageBehavior = False
        Me.relatedWordList.View = System.Windows.Forms.View.List
        '
        'ColumnHeader1
        '
        '
        'readButton
        '
        Me.readButton.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.readButton.Location = New System.Drawing.Point(158, 68)
        Me.readButton.Name = "readButton"
        Me.readButton.Size = New System.Drawing.Size(97, 33)
        Me.readButton.TabIndex = 35
        Me.readButton.Text = "Read Definition"
        Me.readButton.UseVisualStyleBackColor = True
        '
        'definitionTextBox
        '
        Me.definitionTextBox.Location = New System.Drawing.Point(17, 113)
        Me.definitionTextBox.Name = "definitionTextBox"
        Me.definitionTextBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.definitionTextBox.Size = New System.Drawing.Size(238, 70)
        Me.definitionTextBox.TabIndex = 36
        Me.definitionTextBox.Text = ""
        '
        'frmWordInformation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(274, 396)
        Me.ControlBox = False
        Me.Controls.Add(Me.definitionTextBox)
        Me.Controls.Add(Me.readButton)
        Me.Controls.Add(Me.relatedWordList)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.wordTextBox)
        Me.Controls.Add(Me.relatedWordsLabel)
        Me.Controls.Add(Me.definitionLabel)
        Me.Controls.Add(Me.mainEntryLabel)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(200, 200)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWordInformation"
        Me.ShowInTaskbar = False
        Me.Text = "Word Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents wordTextBox As System.Windows.Forms.TextBox
    Public WithEvents relatedWordsLabel As System.Windows.Forms.Label
    Public WithEvents definitionLabel As System.Windows.Forms.Label
    Public WithEvents mainEntryLabel As System.Windows.Forms.Label
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents relatedWordList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents readButton As System.Windows.Forms.Button
    Friend WithEvents definitionTextBox As System.Windows.Forms.RichTextBox
End Class
