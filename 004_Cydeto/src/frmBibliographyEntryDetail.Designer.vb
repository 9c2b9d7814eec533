<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBibliographyEntryDetail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBibliographyEntryDetail))
        Me._okButton = New System.Windows.Forms.Button()
        Me._cancelButton = New System.Windows.Forms.Button()
        Me._helpButton = New System.Windows.Forms.Button()
        Me._authorFirstNameLabel = New System.Windows.Forms.Label()
        Me._authorDataGroupBox = New System.Windows.Forms.GroupBox()
        Me._isEditorCheckBox = New System.Windows.Forms.CheckBox()
        Me._authorsAreGroupsCheckBox = New System.Windows.Forms.CheckBox()
        Me._authorSuffixTextBox = New System.Windows.Forms.TextBox()
        Me._authorSuffixLabel = New System.Windows.Forms.Label()
        Me._useEtAlForMultipleAuthorsCheckBox = New System.Windows.Forms.CheckBox()
        Me._removeAuthorButton = New System.Windows.Forms.Button()
        Me._addAuthorButton = New System.Windows.Forms.Button()
        Me._authorsCollectionComboBox = New System.Windows.Forms.ComboBox()
        Me._authorsLabel = New System.Windows.Forms.Label()
        Me._authorMiddleInitialTextBox = New System.Windows.Forms.TextBox()
        Me._authorInitialLabel = New System.Windows.Forms.Label()
        Me._authorLastNameTextBox = New System.Windows.Forms.TextBox()
        Me._authorLastNameLabel = New System.Windows.Forms.Label()
        Me._authorFirstNameTextBox = New System.Windows.Forms.TextBox()
        Me._authorGroupNameTextBox = New System.Windows.Forms.TextBox()
        Me._authorGroupNameLabel = New System.Windows.Forms.Label()
        Me._formatComboBox = New System.Windows.Forms.ComboBox()
        Me._formatLabel = New System.Windows.Forms.Label()
        Me._includeInBibliographyCheckBox = New System.Windows.Forms.CheckBox()
        Me._formToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me._resourceTabControl = New System.Windows.Forms.TabControl()
        Me._authorDataGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        '_okButton
        '
        Me._okButton.Location = New System.Drawing.Point(444, 520)
        Me._okButton.Name = "_okButton"
        Me._okButton.Size = New System.Drawing.Size(75, 23)
        Me._okButton.TabIndex = 3
        Me._okButton.Text = "OK"
        Me._okButton.UseVisualStyleBackColor = True
        '
        '_cancelButton
        '
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.Location = New System.Drawing.Point(525, 520)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.Size = New System.Drawing.Size(75, 23)
        Me._cancelButton.TabIndex = 4
        Me._cancelButton.Text = "Cancel"
        Me._cancelButton.UseVisualStyleBackColor = True
        '
        '_helpButton
        '
        Me._helpButton.Location = New System.Drawing.Point(606, 520)
        Me._helpButton.Name = "_helpButton"
        Me._helpButton.Size = New System.Drawing.Size(75, 23)
        Me._helpButton.TabIndex = 5
        Me._helpButton.Text = "Help"
        Me._helpButton.UseVisualStyleBackColor = True
        '
        '_authorFirstNameLabel
        '
        Me._authorFirstNameLabel.AutoSize = True
        Me._authorFirstNameLabel.Location = New System.Drawing.Point(12, 29)
        Me._authorFirstNameLabel.Name = "_authorFirstNameLabel"
        Me._authorFirstNameLabel.Size = New System.Drawing.Size(60, 13)
        Me._authorFirstNameLabel.TabIndex = 3
        Me._authorFirstNameLabel.Text = "First Name "
        '
        '_authorDataGroupBox
        '
        Me._authorDataGroupBox.Controls.Add(Me._isEditorCheckBox)
        Me._authorDataGroupBox.Controls.Add(Me._authorsAreGroupsCheckBox)
        Me._authorDataGroupBox.Controls.Add(Me._authorSuffixTextBox)
        Me._authorDataGroupBox.Controls.Add(Me._authorSuffixLabel)
        Me._authorDataGroupBox.Controls.Add(Me._useEtAlForMultipleAuthorsCheckBox)
        Me._authorDataGroupBox.Controls.Add(Me._removeAuthorButton)
        Me._authorDataGroupBox.Controls.Add(Me._addAuthorButton)
        Me._authorDataGroupBox.Controls.Add(Me._authorsCollectionComboBox)
        Me._authorDataGroupBox.Controls.Add(Me._authorsLabel)
        Me._authorDataGroupBox.Controls.Add(Me._authorMiddleInitialTextBox)
        Me._authorDataGroupBox.Controls.Add(Me._authorInitialLabel)
        Me._authorDataGroupBox.Controls.Add(Me._authorLastNameTextBox)
        Me._authorDataGroupBox.Controls.Add(Me._authorLastNameLabel)
        Me._authorDataGroupBox.Controls.Add(Me._authorFirstNameTextBox)
        Me._authorDataGroupBox.Controls.Add(Me._authorFirstNameLabel)
        Me._authorDataGroupBox.Controls.Add(Me._authorGroupNameTextBox)
        Me._authorDataGroupBox.Controls.Add(Me._authorGroupNameLabel)
        Me._authorDataGroupBox.Location = New System.Drawing.Point(11, 50)
        Me._authorDataGroupBox.Name = "_authorDataGroupBox"
        Me._authorDataGroupBox.Size = New System.Drawing.Size(669, 127)
        Me._authorDataGroupBox.TabIndex = 0
        Me._authorDataGroupBox.TabStop = False
        Me._authorDataGroupBox.Text = "Author"
        '
        '_isEditorCheckBox
        '
        Me._isEditorCheckBox.AutoSize = True
        Me._isEditorCheckBox.Location = New System.Drawing.Point(571, 28)
        Me._isEditorCheckBox.Name = "_isEditorCheckBox"
        Me._isEditorCheckBox.Size = New System.Drawing.Size(53, 17)
        Me._isEditorCheckBox.TabIndex = 4
        Me._isEditorCheckBox.Text = "Editor"
        Me._isEditorCheckBox.UseVisualStyleBackColor = True
        '
        '_authorsAreGroupsCheckBox
        '
        Me._authorsAreGroupsCheckBox.AutoSize = True
        Me._authorsAreGroupsCheckBox.Location = New System.Drawing.Point(15, 63)
        Me._authorsAreGroupsCheckBox.Name = "_authorsAreGroupsCheckBox"
        Me._authorsAreGroupsCheckBox.Size = New System.Drawing.Size(177, 17)
        Me._authorsAreGroupsCheckBox.TabIndex = 5
        Me._authorsAreGroupsCheckBox.Text = "Authors are a group or company"
        Me._authorsAreGroupsCheckBox.UseVisualStyleBackColor = True
        '
        '_authorSuffixTextBox
        '
        Me._authorSuffixTextBox.Location = New System.Drawing.Point(525, 25)
        Me._authorSuffixTextBox.MaxLength = 3
        Me._authorSuffixTextBox.Name = "_authorSuffixTextBox"
        Me._authorSuffixTextBox.Size = New System.Drawing.Size(36, 20)
        Me._authorSuffixTextBox.TabIndex = 3
        '
        '_authorSuffixLabel
        '
        Me._authorSuffixLabel.AutoSize = True
        Me._authorSuffixLabel.Location = New System.Drawing.Point(486, 29)
        Me._authorSuffixLabel.Name = "_authorSuffixLabel"
        Me._authorSuffixLabel.Size = New System.Drawing.Size(33, 13)
        Me._authorSuffixLabel.TabIndex = 18
        Me._authorSuffixLabel.Text = "Suffix"
        '
        '_useEtAlForMultipleAuthorsCheckBox
        '
        Me._useEtAlForMultipleAuthorsCheckBox.AutoSize = True
        Me._useEtAlForMultipleAuthorsCheckBox.Location = New System.Drawing.Point(320, 63)
        Me._useEtAlForMultipleAuthorsCheckBox.Name = "_useEtAlForMultipleAuthorsCheckBox"
        Me._useEtAlForMultipleAuthorsCheckBox.Size = New System.Drawing.Size(292, 17)
        Me._useEtAlForMultipleAuthorsCheckBox.TabIndex = 6
        Me._useEtAlForMultipleAuthorsCheckBox.Text = "With three or more authors, use the first author and 'et al'"
        Me._useEtAlForMultipleAuthorsCheckBox.UseVisualStyleBackColor = True
        '
        '_removeAuthorButton
        '
        Me._removeAuthorButton.Location = New System.Drawing.Point(520, 95)
        Me._removeAuthorButton.Name = "_removeAuthorButton"
        Me._removeAuthorButton.Size = New System.Drawing.Size(57, 23)
        Me._removeAuthorButton.TabIndex = 9
        Me._removeAuthorButton.Text = "Remove"
        Me._removeAuthorButton.UseVisualStyleBackColor = True
        '
        '_addAuthorButton
        '
        Me._addAuthorButton.Location = New System.Drawing.Point(583, 95)
        Me._addAuthorButton.Name = "_addAuthorButton"
        Me._addAuthorButton.Size = New System.Drawing.Size(57, 23)
        Me._addAuthorButton.TabIndex = 8
        Me._addAuthorButton.Text = "Add"
        Me._addAuthorButton.UseVisualStyleBackColor = True
        '
        '_authorsCollectionComboBox
        '
        Me._authorsCollectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._authorsCollectionComboBox.FormattingEnabled = True
        Me._authorsCollectionComboBox.Location = New System.Drawing.Point(79, 96)
        Me._authorsCollectionComboBox.Name = "_authorsCollectionComboBox"
        Me._authorsCollectionComboBox.Size = New System.Drawing.Size(419, 21)
        Me._authorsCollectionComboBox.TabIndex = 7
        '
        '_authorsLabel
        '
        Me._authorsLabel.AutoSize = True
        Me._authorsLabel.Location = New System.Drawing.Point(12, 100)
        Me._authorsLabel.Name = "_authorsLabel"
        Me._authorsLabel.Size = New System.Drawing.Size(43, 13)
        Me._authorsLabel.TabIndex = 16
        Me._authorsLabel.Text = "Authors"
        '
        '_authorMiddleInitialTextBox
        '
        Me._authorMiddleInitialTextBox.Location = New System.Drawing.Point(231, 25)
        Me._authorMiddleInitialTextBox.MaxLength = 1
        Me._authorMiddleInitialTextBox.Name = "_authorMiddleInitialTextBox"
        Me._authorMiddleInitialTextBox.Size = New System.Drawing.Size(36, 20)
        Me._authorMiddleInitialTextBox.TabIndex = 1
        '
        '_authorInitialLabel
        '
        Me._authorInitialLabel.AutoSize = True
        Me._authorInitialLabel.Location = New System.Drawing.Point(207, 29)
        Me._authorInitialLabel.Name = "_authorInitialLabel"
        Me._authorInitialLabel.Size = New System.Drawing.Size(19, 13)
        Me._authorInitialLabel.TabIndex = 13
        Me._authorInitialLabel.Text = "MI"
        '
        '_authorLastNameTextBox
        '
        Me._authorLastNameTextBox.Location = New System.Drawing.Point(341, 25)
        Me._authorLastNameTextBox.Name = "_authorLastNameTextBox"
        Me._authorLastNameTextBox.Size = New System.Drawing.Size(142, 20)
        Me._authorLastNameTextBox.TabIndex = 2
        '
        '_authorLastNameLabel
        '
        Me._authorLastNameLabel.AutoSize = True
        Me._authorLastNameLabel.Location = New System.Drawing.Point(276, 29)
        Me._authorLastNameLabel.Name = "_authorLastNameLabel"
        Me._authorLastNameLabel.Size = New System.Drawing.Size(61, 13)
        Me._authorLastNameLabel.TabIndex = 11
        Me._authorLastNameLabel.Text = "Last Name "
        '
        '_authorFirstNameTextBox
        '
        Me._authorFirstNameTextBox.Location = New System.Drawing.Point(81, 25)
        Me._authorFirstNameTextBox.Name = "_authorFirstNameTextBox"
        Me._authorFirstNameTextBox.Size = New System.Drawing.Size(115, 20)
        Me._authorFirstNameTextBox.TabIndex = 0
        '
        '_authorGroupNameTextBox
        '
        Me._authorGroupNameTextBox.Location = New System.Drawing.Point(80, 25)
        Me._authorGroupNameTextBox.Name = "_authorGroupNameTextBox"
        Me._authorGroupNameTextBox.Size = New System.Drawing.Size(393, 20)
        Me._authorGroupNameTextBox.TabIndex = 0
        '
        '_authorGroupNameLabel
        '
        Me._authorGroupNameLabel.AutoSize = True
        Me._authorGroupNameLabel.Location = New System.Drawing.Point(12, 29)
        Me._authorGroupNameLabel.Name = "_authorGroupNameLabel"
        Me._authorGroupNameLabel.Size = New System.Drawing.Size(70, 13)
        Me._authorGroupNameLabel.TabIndex = 21
        Me._authorGroupNameLabel.Text = "Group Name "
        '
        '_formatComboBox
        '
        Me._formatComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._formatComboBox.FormattingEnabled = True
        Me._formatComboBox.Items.AddRange(New Object() {"FORMAT_ITEM_1", "FORMAT_ITEM_2", "FORMAT_ITEM_3"})
        Me._formatComboBox.Location = New System.Drawing.Point(58, 12)
        Me._formatComboBox.Name = "_formatComboBox"
        Me._formatComboBox.Size = New System.Drawing.Size(121, 21)
        Me._formatComboBox.TabIndex = 2
        '
        '_formatLabel
        '
        Me._formatLabel.AutoSize = True
        Me._formatLabel.Location = New System.Drawing.Point(11, 16)
        Me._formatLabel.Name = "_formatLabel"
        Me._formatLabel.Size = New System.Drawing.Size(39, 13)
        Me._formatLabel.TabIndex = 12
        Me._formatLabel.Text = "Format"
        '
        '_includeInBibliographyCheckBox
        '
        Me._includeInBibliographyCheckBox.AutoSize = True
        Me._includeInBibliographyCheckBox.Location = New System.Drawing.Point(548, 16)
        Me._includeInBibliographyCheckBox.Name = "_includeInBibliographyCheckBox"
        Me._includeInBibliographyCheckBox.Size = New System.Drawing.Size(133, 17)
        Me._includeInBibliographyCheckBox.TabIndex = 6
        Me._includeInBibliographyCheckBox.Text = "Include In Bibliography"
        Me._includeInBibliographyCheckBox.UseVisualStyleBackColor = True
        '
        '_resourceTabControl
        '
        Me._resourceTabControl.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me._resourceTabControl.Location = New System.Drawing.Point(11, 184)
        Me._resourceTabControl.Name = "_resourceTabControl"
        Me._resourceTabControl.SelectedIndex = 0
        Me._resourceTabControl.Size = New System.Drawing.Size(669, 330)
        Me._resourceTabControl.TabIndex = 1
        '
        'frmBibliographyEntryDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me._cancelButton
        Me.ClientSize = New System.Drawing.Size(693, 555)
        Me.Controls.Add(Me._resourceTabControl)
        Me.Controls.Add(Me._includeInBibliographyCheckBox)
        Me.Controls.Add(Me._formatComboBox)
        Me.Controls.Add(Me._formatLabel)
        Me.Controls.Add(Me._authorDataGroupBox)
        Me.Controls.Add(Me._helpButton)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._okButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBibliographyEntryDetail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bibliography"
        Me._authorDataGroupBox.ResumeLayout(False)
        Me._authorDataGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents _okButton As System.Windows.Forms.Button
    Friend WithEvents _cancelButton As System.Windows.Forms.Button
    Friend WithEvents _helpButton As System.Windows.Forms.Button
    Friend WithEvents _authorFirstNameLabel As System.Windows.Forms.Label
    Friend WithEvents _authorDataGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _authorMiddleInitialTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _authorInitialLabel As System.Windows.Forms.Label
    Friend WithEvents _authorLastNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _authorLastNameLabel As System.Windows.Forms.Label
    Friend WithEvents _authorFirstNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _useEtAlForMultipleAuthorsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _removeAuthorButton As System.Windows.Forms.Button
    Friend WithEvents _addAuthorButton As System.Windows.Forms.Button
    Friend WithEvents _authorsCollectionComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _authorsLabel As System.Windows.Forms.Label
    Friend WithEvents _authorSuffixTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _authorSuffixLabel As System.Windows.Forms.Label
    Friend WithEvents _formatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _formatLabel As System.Windows.Forms.Label
    Friend WithEvents _includeInBibliographyCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _formToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents _resourceTabControl As System.Windows.Forms.TabControl
    Friend WithEvents _authorGroupNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _authorGroupNameLabel As System.Windows.Forms.Label
    Friend WithEvents _isEditorCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _authorsAreGroupsCheckBox As System.Windows.Forms.CheckBox
End Class
