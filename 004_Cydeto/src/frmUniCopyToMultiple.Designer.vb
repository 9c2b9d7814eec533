<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUniCopyToMultiple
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
        Me._copyButton = New System.Windows.Forms.Button()
        Me._cancelButton = New System.Windows.Forms.Button()
        Me._helpButton = New System.Windows.Forms.Button()
        Me._filenameLabel = New System.Windows.Forms.Label()
        Me._filenameTextBox = New System.Windows.Forms.TextBox()
        Me._destinationTreeView = New System.Windows.Forms.TreeView()
        Me._destinationLabel = New System.Windows.Forms.Label()
        Me._fileExtentionLabel = New System.Windows.Forms.Label()
        Me._newFolderNameTextBox = New System.Windows.Forms.TextBox()
        Me._createNewFolderCheckBox = New System.Windows.Forms.CheckBox()
        Me._annotaionSource_OwnerRadioButton = New System.Windows.Forms.RadioButton()
        Me._annotationSource_LoggedInUserRadioButton = New System.Windows.Forms.RadioButton()
        Me._annotationSource_DestinationRadioButton = New System.Windows.Forms.RadioButton()
        Me._annotationSourceGroupBox = New System.Windows.Forms.GroupBox()
        Me._copyToAllStudentsCheckBox = New System.Windows.Forms.CheckBox()
        Me._overwriteIfExistingCheckBox = New System.Windows.Forms.CheckBox()
        Me._prependFileNameWithUserNameCheckBox = New System.Windows.Forms.CheckBox()
        Me._annotationSourceGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        '_copyButton
        '
        Me._copyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._copyButton.Location = New System.Drawing.Point(429, 478)
        Me._copyButton.Name = "_copyButton"
        Me._copyButton.Size = New System.Drawing.Size(75, 23)
        Me._copyButton.TabIndex = 7
        Me._copyButton.Text = "Copy"
        Me._copyButton.UseVisualStyleBackColor = True
        '
        '_cancelButton
        '
        Me._cancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.Location = New System.Drawing.Point(510, 478)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.Size = New System.Drawing.Size(75, 23)
        Me._cancelButton.TabIndex = 8
        Me._cancelButton.Text = "Cancel"
        Me._cancelButton.UseVisualStyleBackColor = True
        '
        '_helpButton
        '
        Me._helpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._helpButton.Location = New System.Drawing.Point(591, 478)
        Me._helpButton.Name = "_helpButton"
        Me._helpButton.Size = New System.Drawing.Size(75, 23)
        Me._helpButton.TabIndex = 9
        Me._helpButton.Text = "Help"
        Me._helpButton.UseVisualStyleBackColor = True
        '
        '_filenameLabel
        '
        Me._filenameLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._filenameLabel.AutoSize = True
        Me._filenameLabel.Location = New System.Drawing.Point(14, 357)
        Me._filenameLabel.Name = "_filenameLabel"
        Me._filenameLabel.Size = New System.Drawing.Size(57, 13)
        Me._filenameLabel.TabIndex = 3
        Me._filenameLabel.Text = "File Name:"
        '
        '_filenameTextBox
        '
        Me._filenameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._filenameTextBox.Location = New System.Drawing.Point(95, 354)
        Me._filenameTextBox.Name = "_filenameTextBox"
        Me._filenameTextBox.Size = New System.Drawing.Size(288, 20)
        Me._filenameTextBox.TabIndex = 1
        '
        '_destinationTreeView
        '
        Me._destinationTreeView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._destinationTreeView.CheckBoxes = True
        Me._destinationTreeView.Location = New System.Drawing.Point(12, 23)
        Me._destinationTreeView.Name = "_destinationTreeView"
        Me._destinationTreeView.Size = New System.Drawing.Size(654, 303)
        Me._destinationTreeView.TabIndex = 0
        '
        '_destinationLabel
        '
        Me._destinationLabel.AutoSize = True
        Me._destinationLabel.Location = New System.Drawing.Point(9, 7)
        Me._destinationLabel.Name = "_destinationLabel"
        Me._destinationLabel.Size = New System.Drawing.Size(63, 13)
        Me._destinationLabel.TabIndex = 6
        Me._destinationLabel.Text = "Destination:"
        '
        '_fileExtentionLabel
        '
        Me._fileExtentionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._fileExtentionLabel.AutoSize = True
        Me._fileExtentionLabel.Location = New System.Drawing.Point(386, 359)
        Me._fileExtentionLabel.Name = "_fileExtentionLabel"
        Me._fileExtentionLabel.Size = New System.Drawing.Size(31, 13)
        Me._fileExtentionLabel.TabIndex = 7
        Me._fileExtentionLabel.Text = ".EXT"
        '
        '_newFolderNameTextBox
        '
        Me._newFolderNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._newFolderNameTextBox.Location = New System.Drawing.Point(164, 385)
        Me._newFolderNameTextBox.Name = "_newFolderNameTextBox"
        Me._newFolderNameTextBox.Size = New System.Drawing.Size(221, 20)
        Me._newFolderNameTextBox.TabIndex = 2
        '
        '_createNewFolderCheckBox
        '
        Me._createNewFolderCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me._createNewFolderCheckBox.AutoSize = True
        Me._createNewFolderCheckBox.Location = New System.Drawing.Point(17, 387)
        Me._createNewFolderCheckBox.Name = "_createNewFolderCheckBox"
        Me._createNewFolderCheckBox.Size = New System.Drawing.Size(114, 17)
        Me._createNewFolderCheckBox.TabIndex = 2
        Me._createNewFolderCheckBox.Text = "Create New Folder"
        Me._createNewFolderCheckBox.UseVisualStyleBackColor = True
        '
        '_annotaionSource_OwnerRadioButton
        '
        Me._annotaionSource_OwnerRadioButton.AutoSize = True
        Me._annotaionSource_OwnerRadioButton.Location = New System.Drawing.Point(6, 28)
        Me._annotaionSource_OwnerRadioButton.Name = "_annotaionSource_OwnerRadioButton"
        Me._annotaionSource_OwnerRadioButton.Size = New System.Drawing.Size(56, 17)
        Me._annotaionSource_OwnerRadioButton.TabIndex = 10
        Me._annotaionSource_OwnerRadioButton.TabStop = True
        Me._annotaionSource_OwnerRadioButton.Text = "Owner"
        Me._annotaionSource_OwnerRadioButton.UseVisualStyleBackColor = True
        '
        '_annotationSource_LoggedInUserRadioButton
        '
        Me._annotationSource_LoggedInUserRadioButton.AutoSize = True
        Me._annotationSource_LoggedInUserRadioButton.Location = New System.Drawing.Point(6, 51)
        Me._annotationSource_LoggedInUserRadioButton.Name = "_annotationSource_LoggedInUserRadioButton"
        Me._annotationSource_LoggedInUserRadioButton.Size = New System.Drawing.Size(98, 17)
        Me._annotationSource_LoggedInUserRadioButton.TabIndex = 11
        Me._annotationSource_LoggedInUserRadioButton.TabStop = True
        Me._annotationSource_LoggedInUserRadioButton.Text = "Logged In User"
        Me._annotationSource_LoggedInUserRadioButton.UseVisualStyleBackColor = True
        '
        '_annotationSource_DestinationRadioButton
        '
        Me._annotationSource_DestinationRadioButton.AutoSize = True
        Me._annotationSource_DestinationRadioButton.Location = New System.Drawing.Point(6, 74)
        Me._annotationSource_DestinationRadioButton.Name = "_annotationSource_DestinationRadioButton"
        Me._annotationSource_DestinationRadioButton.Size = New System.Drawing.Size(78, 17)
        Me._annotationSource_DestinationRadioButton.TabIndex = 12
        Me._annotationSource_DestinationRadioButton.TabStop = True
        Me._annotationSource_DestinationRadioButton.Text = "Destination"
        Me._annotationSource_DestinationRadioButton.UseVisualStyleBackColor = True
        '
        '_annotationSourceGroupBox
        '
        Me._annotationSourceGroupBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._annotationSourceGroupBox.Controls.Add(Me._annotaionSource_OwnerRadioButton)
        Me._annotationSourceGroupBox.Controls.Add(Me._annotationSource_DestinationRadioButton)
        Me._annotationSourceGroupBox.Controls.Add(Me._annotationSource_LoggedInUserRadioButton)
        Me._annotationSourceGroupBox.Location = New System.Drawing.Point(429, 351)
        Me._annotationSourceGroupBox.Name = "_annotationSourceGroupBox"
        Me._annotationSourceGroupBox.Size = New System.Drawing.Size(156, 114)
        Me._annotationSourceGroupBox.TabIndex = 6
        Me._annotationSourceGroupBox.TabStop = False
        Me._annotationSourceGroupBox.Text = "Annotation source:"
        '
        '_copyToAllStudentsCheckBox
        '
        Me._copyToAllStudentsCheckBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._copyToAllStudentsCheckBox.Location = New System.Drawing.Point(17, 421)
        Me._copyToAllStudentsCheckBox.Name = "_copyToAllStudentsCheckBox"
        Me._copyToAllStudentsCheckBox.Size = New System.Drawing.Size(359, 21)
        Me._copyToAllStudentsCheckBox.TabIndex = 3
        Me._copyToAllStudentsCheckBox.Text = "Copy to All Student's Private Folder"
        Me._copyToAllStudentsCheckBox.UseVisualStyleBackColor = True
        '
        '_overwriteIfExistingCheckBox
        '
        Me._overwriteIfExistingCheckBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._overwriteIfExistingCheckBox.Location = New System.Drawing.Point(17, 451)
        Me._overwriteIfExistingCheckBox.Name = "_overwriteIfExistingCheckBox"
        Me._overwriteIfExistingCheckBox.Size = New System.Drawing.Size(359, 21)
        Me._overwriteIfExistingCheckBox.TabIndex = 4
        Me._overwriteIfExistingCheckBox.Text = "Overwrite Existing File"
        Me._overwriteIfExistingCheckBox.UseVisualStyleBackColor = True
        '
        '_prependFileNameWithUserNameCheckBox
        '
        Me._prependFileNameWithUserNameCheckBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._prependFileNameWithUserNameCheckBox.Location = New System.Drawing.Point(17, 482)
        Me._prependFileNameWithUserNameCheckBox.Name = "_prependFileNameWithUserNameCheckBox"
        Me._prependFileNameWithUserNameCheckBox.Size = New System.Drawing.Size(359, 21)
        Me._prependFileNameWithUserNameCheckBox.TabIndex = 5
        Me._prependFileNameWithUserNameCheckBox.Text = "Prepend File Name With User Name"
        Me._prependFileNameWithUserNameCheckBox.UseVisualStyleBackColor = True
        '
        'frmUniCopyToMultiple
        '
        Me.AcceptButton = Me._copyButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me._cancelButton
        Me.ClientSize = New System.Drawing.Size(700, 515)
        Me.ControlBox = False
        Me.Controls.Add(Me._createNewFolderCheckBox)
        Me.Controls.Add(Me._filenameLabel)
        Me.Controls.Add(Me._prependFileNameWithUserNameCheckBox)
        Me.Controls.Add(Me._overwriteIfExistingCheckBox)
        Me.Controls.Add(Me._copyToAllStudentsCheckBox)
        Me.Controls.Add(Me._annotationSourceGroupBox)
        Me.Controls.Add(Me._newFolderNameTextBox)
        Me.Controls.Add(Me._fileExtentionLabel)
        Me.Controls.Add(Me._destinationLabel)
        Me.Controls.Add(Me._destinationTreeView)
        Me.Controls.Add(Me._filenameTextBox)
        Me.Controls.Add(Me._helpButton)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._copyButton)
        Me.MinimumSize = New System.Drawing.Size(700, 515)
        Me.Name = "frmUniCopyToMultiple"
        Me.Text = "frmUniCopyToMultiple"
        Me._annotationSourceGroupBox.ResumeLayout(False)
        Me._annotationSourceGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents _copyButton As System.Windows.Forms.Button
    Friend WithEvents _cancelButton As System.Windows.Forms.Button
    Friend WithEvents _helpButton As System.Windows.Forms.Button
    Friend WithEvents _filenameLabel As System.Windows.Forms.Label
    Friend WithEvents _filenameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _destinationTreeView As System.Windows.Forms.TreeView
    Friend WithEvents _destinationLabel As System.Windows.Forms.Label
    Friend WithEvents _fileExtentionLabel As System.Windows.Forms.Label
    Friend WithEvents _newFolderNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _createNewFolderCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _annotaionSource_OwnerRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _annotationSource_LoggedInUserRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _annotationSource_DestinationRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _annotationSourceGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents _copyToAllStudentsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _overwriteIfExistingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _prependFileNameWithUserNameCheckBox As System.Windows.Forms.CheckBox
End Class
