<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOnlSearch
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        formInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        formInitializing = False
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

    'Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents _helpButton As System.Windows.Forms.Button
    Public WithEvents _conjectureOrRadioButton As System.Windows.Forms.RadioButton
    Public WithEvents _conjectureIgnoreRadioButton As System.Windows.Forms.RadioButton
    Public WithEvents _conjectureAndRadioButton As System.Windows.Forms.RadioButton
    Public WithEvents _searchConjectureSelectionPanel As System.Windows.Forms.Panel
    Public WithEvents _authorAdditionalRadioButton As System.Windows.Forms.RadioButton
    Public WithEvents _titleAdditionalRadioButton As System.Windows.Forms.RadioButton
    Public WithEvents _additionalSearchTypeSelectionPanel As System.Windows.Forms.Panel
    Public WithEvents _titleRatioButton As System.Windows.Forms.RadioButton
    Public WithEvents _authorRadioButton As System.Windows.Forms.RadioButton
    Public WithEvents _isbnRadioButton As System.Windows.Forms.RadioButton
    Public WithEvents _primarySearchTypeSelectionPanel As System.Windows.Forms.Panel
    Public WithEvents _cancelButton As System.Windows.Forms.Button
    Public WithEvents _okButton As System.Windows.Forms.Button
    Public WithEvents _sitesListView As System.Windows.Forms.ListView
    Public WithEvents _queryTextBox As System.Windows.Forms.TextBox
    Public WithEvents _additionalSearchTermTextBox As System.Windows.Forms.TextBox
    Public WithEvents _searchTermTextBox As System.Windows.Forms.TextBox
    Public WithEvents _sitesLabel As System.Windows.Forms.Label
    Public WithEvents _queryLabel As System.Windows.Forms.Label
    Public WithEvents _additionalSearchContainsLabel As System.Windows.Forms.Label
    Public WithEvents _containsLabel As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOnlSearch))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._isbnRadioButton = New System.Windows.Forms.RadioButton()
        Me._helpButton = New System.Windows.Forms.Button()
        Me._searchConjectureSelectionPanel = New System.Windows.Forms.Panel()
        Me._conjectureOrRadioButton = New System.Windows.Forms.RadioButton()
        Me._conjectureIgnoreRadioButton = New System.Windows.Forms.RadioButton()
        Me._conjectureAndRadioButton = New System.Windows.Forms.RadioButton()
        Me._additionalSearchTypeSelectionPanel = New System.Windows.Forms.Panel()
        Me._authorAdditionalRadioButton = New System.Windows.Forms.RadioButton()
        Me._titleAdditionalRadioButton = New System.Windows.Forms.RadioButton()
        Me._primarySearchTypeSelectionPanel = New System.Windows.Forms.Panel()
        Me._titleRatioButton = New System.Windows.Forms.RadioButton()
        Me._authorRadioButton = New System.Windows.Forms.RadioButton()
        Me._cancelButton = New System.Windows.Forms.Button()
        Me._okButton = New System.Windows.Forms.Button()
        Me._sitesListView = New System.Windows.Forms.ListView()
        Me._queryTextBox = New System.Windows.Forms.TextBox()
        Me._additionalSearchTermTextBox = New System.Windows.Forms.TextBox()
        Me._searchTermTextBox = New System.Windows.Forms.TextBox()
        Me._sitesLabel = New System.Windows.Forms.Label()
        Me._queryLabel = New System.Windows.Forms.Label()
        Me._additionalSearchContainsLabel = New System.Windows.Forms.Label()
        Me._containsLabel = New System.Windows.Forms.Label()
        Me._searchConjectureSelectionPanel.SuspendLayout()
        Me._additionalSearchTypeSelectionPanel.SuspendLayout()
        Me._primarySearchTypeSelectionPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        '_isbnRadioButton
        '
        Me._isbnRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me._isbnRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._isbnRadioButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._isbnRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._isbnRadioButton.Location = New System.Drawing.Point(171, 0)
        Me._isbnRadioButton.Name = "_isbnRadioButton"
        Me._isbnRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._isbnRadioButton.Size = New System.Drawing.Size(170, 25)
        Me._isbnRadioButton.TabIndex = 14
        Me._isbnRadioButton.TabStop = True
        Me._isbnRadioButton.Text = "&ISBN"
        Me.ToolTip1.SetToolTip(Me._isbnRadioButton, "AccessTextOnly")
        Me._isbnRadioButton.UseVisualStyleBackColor = False
        '
        '_helpButton
        '
        Me._helpButton.BackColor = System.Drawing.SystemColors.Control
        Me._helpButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._helpButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._helpButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._helpButton.Location = New System.Drawing.Point(334, 344)
        Me._helpButton.Name = "_helpButton"
        Me._helpButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._helpButton.Size = New System.Drawing.Size(129, 33)
        Me._helpButton.TabIndex = 10
        Me._helpButton.Text = "&Help"
        Me._helpButton.UseVisualStyleBackColor = False
        '
        '_searchConjectureSelectionPanel
        '
        Me._searchConjectureSelectionPanel.BackColor = System.Drawing.SystemColors.Control
        Me._searchConjectureSelectionPanel.Controls.Add(Me._conjectureOrRadioButton)
        Me._searchConjectureSelectionPanel.Controls.Add(Me._conjectureIgnoreRadioButton)
        Me._searchConjectureSelectionPanel.Controls.Add(Me._conjectureAndRadioButton)
        Me._searchConjectureSelectionPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me._searchConjectureSelectionPanel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._searchConjectureSelectionPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me._searchConjectureSelectionPanel.Location = New System.Drawing.Point(14, 72)
        Me._searchConjectureSelectionPanel.Name = "_searchConjectureSelectionPanel"
        Me._searchConjectureSelectionPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._searchConjectureSelectionPanel.Size = New System.Drawing.Size(361, 25)
        Me._searchConjectureSelectionPanel.TabIndex = 17
        Me._searchConjectureSelectionPanel.Text = "Frame1"
        '
        '_conjectureOrRadioButton
        '
        Me._conjectureOrRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me._conjectureOrRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._conjectureOrRadioButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._conjectureOrRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._conjectureOrRadioButton.Location = New System.Drawing.Point(88, 0)
        Me._conjectureOrRadioButton.Name = "_conjectureOrRadioButton"
        Me._conjectureOrRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._conjectureOrRadioButton.Size = New System.Drawing.Size(73, 25)
        Me._conjectureOrRadioButton.TabIndex = 20
        Me._conjectureOrRadioButton.TabStop = True
        Me._conjectureOrRadioButton.Text = "O&r"
        Me._conjectureOrRadioButton.UseVisualStyleBackColor = False
        '
        '_conjectureIgnoreRadioButton
        '
        Me._conjectureIgnoreRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me._conjectureIgnoreRadioButton.Checked = True
        Me._conjectureIgnoreRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._conjectureIgnoreRadioButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._conjectureIgnoreRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._conjectureIgnoreRadioButton.Location = New System.Drawing.Point(168, 0)
        Me._conjectureIgnoreRadioButton.Name = "_conjectureIgnoreRadioButton"
        Me._conjectureIgnoreRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._conjectureIgnoreRadioButton.Size = New System.Drawing.Size(153, 25)
        Me._conjectureIgnoreRadioButton.TabIndex = 19
        Me._conjectureIgnoreRadioButton.TabStop = True
        Me._conjectureIgnoreRadioButton.Text = "&Ignore"
        Me._conjectureIgnoreRadioButton.UseVisualStyleBackColor = False
        '
        '_conjectureAndRadioButton
        '
        Me._conjectureAndRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me._conjectureAndRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._conjectureAndRadioButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._conjectureAndRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._conjectureAndRadioButton.Location = New System.Drawing.Point(8, 0)
        Me._conjectureAndRadioButton.Name = "_conjectureAndRadioButton"
        Me._conjectureAndRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._conjectureAndRadioButton.Size = New System.Drawing.Size(145, 25)
        Me._conjectureAndRadioButton.TabIndex = 18
        Me._conjectureAndRadioButton.TabStop = True
        Me._conjectureAndRadioButton.Text = "&And"
        Me._conjectureAndRadioButton.UseVisualStyleBackColor = False
        '
        '_additionalSearchTypeSelectionPanel
        '
        Me._additionalSearchTypeSelectionPanel.BackColor = System.Drawing.SystemColors.Control
        Me._additionalSearchTypeSelectionPanel.Controls.Add(Me._authorAdditionalRadioButton)
        Me._additionalSearchTypeSelectionPanel.Controls.Add(Me._titleAdditionalRadioButton)
        Me._additionalSearchTypeSelectionPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me._additionalSearchTypeSelectionPanel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._additionalSearchTypeSelectionPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me._additionalSearchTypeSelectionPanel.Location = New System.Drawing.Point(96, 99)
        Me._additionalSearchTypeSelectionPanel.Name = "_additionalSearchTypeSelectionPanel"
        Me._additionalSearchTypeSelectionPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._additionalSearchTypeSelectionPanel.Size = New System.Drawing.Size(177, 25)
        Me._additionalSearchTypeSelectionPanel.TabIndex = 14
        Me._additionalSearchTypeSelectionPanel.Text = "Frame1"
        '
        '_authorAdditionalRadioButton
        '
        Me._authorAdditionalRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me._authorAdditionalRadioButton.Checked = True
        Me._authorAdditionalRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._authorAdditionalRadioButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._authorAdditionalRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._authorAdditionalRadioButton.Location = New System.Drawing.Point(0, 0)
        Me._authorAdditionalRadioButton.Name = "_authorAdditionalRadioButton"
        Me._authorAdditionalRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._authorAdditionalRadioButton.Size = New System.Drawing.Size(77, 25)
        Me._authorAdditionalRadioButton.TabIndex = 16
        Me._authorAdditionalRadioButton.TabStop = True
        Me._authorAdditionalRadioButton.Text = "&Author"
        Me._authorAdditionalRadioButton.UseVisualStyleBackColor = False
        '
        '_titleAdditionalRadioButton
        '
        Me._titleAdditionalRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me._titleAdditionalRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._titleAdditionalRadioButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._titleAdditionalRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._titleAdditionalRadioButton.Location = New System.Drawing.Point(88, 0)
        Me._titleAdditionalRadioButton.Name = "_titleAdditionalRadioButton"
        Me._titleAdditionalRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._titleAdditionalRadioButton.Size = New System.Drawing.Size(113, 25)
        Me._titleAdditionalRadioButton.TabIndex = 15
        Me._titleAdditionalRadioButton.TabStop = True
        Me._titleAdditionalRadioButton.Text = "&Title"
        Me._titleAdditionalRadioButton.UseVisualStyleBackColor = False
        '
        '_primarySearchTypeSelectionPanel
        '
        Me._primarySearchTypeSelectionPanel.BackColor = System.Drawing.SystemColors.Control
        Me._primarySearchTypeSelectionPanel.Controls.Add(Me._isbnRadioButton)
        Me._primarySearchTypeSelectionPanel.Controls.Add(Me._titleRatioButton)
        Me._primarySearchTypeSelectionPanel.Controls.Add(Me._authorRadioButton)
        Me._primarySearchTypeSelectionPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me._primarySearchTypeSelectionPanel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._primarySearchTypeSelectionPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me._primarySearchTypeSelectionPanel.Location = New System.Drawing.Point(96, 1)
        Me._primarySearchTypeSelectionPanel.Name = "_primarySearchTypeSelectionPanel"
        Me._primarySearchTypeSelectionPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._primarySearchTypeSelectionPanel.Size = New System.Drawing.Size(344, 25)
        Me._primarySearchTypeSelectionPanel.TabIndex = 11
        Me._primarySearchTypeSelectionPanel.Text = "Frame1"
        '
        '_titleRatioButton
        '
        Me._titleRatioButton.BackColor = System.Drawing.SystemColors.Control
        Me._titleRatioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._titleRatioButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._titleRatioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._titleRatioButton.Location = New System.Drawing.Point(88, 0)
        Me._titleRatioButton.Name = "_titleRatioButton"
        Me._titleRatioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._titleRatioButton.Size = New System.Drawing.Size(113, 25)
        Me._titleRatioButton.TabIndex = 13
        Me._titleRatioButton.TabStop = True
        Me._titleRatioButton.Text = "&Title"
        Me._titleRatioButton.UseVisualStyleBackColor = False
        '
        '_authorRadioButton
        '
        Me._authorRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me._authorRadioButton.Checked = True
        Me._authorRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._authorRadioButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._authorRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._authorRadioButton.Location = New System.Drawing.Point(0, 0)
        Me._authorRadioButton.Name = "_authorRadioButton"
        Me._authorRadioButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._authorRadioButton.Size = New System.Drawing.Size(153, 25)
        Me._authorRadioButton.TabIndex = 12
        Me._authorRadioButton.TabStop = True
        Me._authorRadioButton.Text = "&Author"
        Me._authorRadioButton.UseVisualStyleBackColor = False
        '
        '_cancelButton
        '
        Me._cancelButton.BackColor = System.Drawing.SystemColors.Control
        Me._cancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me._cancelButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cancelButton.Location = New System.Drawing.Point(182, 344)
        Me._cancelButton.Name = "_cancelButton"
        Me._cancelButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cancelButton.Size = New System.Drawing.Size(129, 33)
        Me._cancelButton.TabIndex = 9
        Me._cancelButton.Text = "&Cancel"
        Me._cancelButton.UseVisualStyleBackColor = False
        '
        '_okButton
        '
        Me._okButton.BackColor = System.Drawing.SystemColors.Control
        Me._okButton.Cursor = System.Windows.Forms.Cursors.Default
        Me._okButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._okButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me._okButton.Location = New System.Drawing.Point(30, 344)
        Me._okButton.Name = "_okButton"
        Me._okButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._okButton.Size = New System.Drawing.Size(129, 33)
        Me._okButton.TabIndex = 8
        Me._okButton.Text = "&OK"
        Me._okButton.UseVisualStyleBackColor = False
        '
        '_sitesListView
        '
        Me._sitesListView.BackColor = System.Drawing.SystemColors.Window
        Me._sitesListView.CheckBoxes = True
        Me._sitesListView.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._sitesListView.ForeColor = System.Drawing.SystemColors.WindowText
        Me._sitesListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me._sitesListView.HideSelection = False
        Me._sitesListView.LabelWrap = False
        Me._sitesListView.Location = New System.Drawing.Point(96, 232)
        Me._sitesListView.Name = "_sitesListView"
        Me._sitesListView.ShowGroups = False
        Me._sitesListView.Size = New System.Drawing.Size(377, 97)
        Me._sitesListView.TabIndex = 7
        Me._sitesListView.UseCompatibleStateImageBehavior = False
        Me._sitesListView.View = System.Windows.Forms.View.Details
        '
        '_queryTextBox
        '
        Me._queryTextBox.AcceptsReturn = True
        Me._queryTextBox.BackColor = System.Drawing.SystemColors.Window
        Me._queryTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._queryTextBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._queryTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me._queryTextBox.Location = New System.Drawing.Point(96, 168)
        Me._queryTextBox.MaxLength = 0
        Me._queryTextBox.Multiline = True
        Me._queryTextBox.Name = "_queryTextBox"
        Me._queryTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._queryTextBox.Size = New System.Drawing.Size(377, 49)
        Me._queryTextBox.TabIndex = 5
        Me._queryTextBox.Text = "Text1"
        '
        '_additionalSearchTermTextBox
        '
        Me._additionalSearchTermTextBox.AcceptsReturn = True
        Me._additionalSearchTermTextBox.BackColor = System.Drawing.SystemColors.Window
        Me._additionalSearchTermTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._additionalSearchTermTextBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._additionalSearchTermTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me._additionalSearchTermTextBox.Location = New System.Drawing.Point(96, 128)
        Me._additionalSearchTermTextBox.MaxLength = 0
        Me._additionalSearchTermTextBox.Name = "_additionalSearchTermTextBox"
        Me._additionalSearchTermTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._additionalSearchTermTextBox.Size = New System.Drawing.Size(377, 20)
        Me._additionalSearchTermTextBox.TabIndex = 3
        '
        '_searchTermTextBox
        '
        Me._searchTermTextBox.AcceptsReturn = True
        Me._searchTermTextBox.BackColor = System.Drawing.SystemColors.Window
        Me._searchTermTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._searchTermTextBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._searchTermTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me._searchTermTextBox.Location = New System.Drawing.Point(96, 32)
        Me._searchTermTextBox.MaxLength = 0
        Me._searchTermTextBox.Name = "_searchTermTextBox"
        Me._searchTermTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._searchTermTextBox.Size = New System.Drawing.Size(377, 20)
        Me._searchTermTextBox.TabIndex = 1
        '
        '_sitesLabel
        '
        Me._sitesLabel.BackColor = System.Drawing.SystemColors.Control
        Me._sitesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me._sitesLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._sitesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me._sitesLabel.Location = New System.Drawing.Point(0, 240)
        Me._sitesLabel.Name = "_sitesLabel"
        Me._sitesLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._sitesLabel.Size = New System.Drawing.Size(73, 25)
        Me._sitesLabel.TabIndex = 6
        Me._sitesLabel.Text = "Si&tes:"
        Me._sitesLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_queryLabel
        '
        Me._queryLabel.BackColor = System.Drawing.SystemColors.Control
        Me._queryLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me._queryLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._queryLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me._queryLabel.Location = New System.Drawing.Point(8, 168)
        Me._queryLabel.Name = "_queryLabel"
        Me._queryLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._queryLabel.Size = New System.Drawing.Size(73, 25)
        Me._queryLabel.TabIndex = 4
        Me._queryLabel.Text = "&Query:"
        Me._queryLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_additionalSearchContainsLabel
        '
        Me._additionalSearchContainsLabel.BackColor = System.Drawing.SystemColors.Control
        Me._additionalSearchContainsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me._additionalSearchContainsLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._additionalSearchContainsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me._additionalSearchContainsLabel.Location = New System.Drawing.Point(8, 128)
        Me._additionalSearchContainsLabel.Name = "_additionalSearchContainsLabel"
        Me._additionalSearchContainsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._additionalSearchContainsLabel.Size = New System.Drawing.Size(73, 25)
        Me._additionalSearchContainsLabel.TabIndex = 2
        Me._additionalSearchContainsLabel.Text = "Co&ntains:"
        Me._additionalSearchContainsLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_containsLabel
        '
        Me._containsLabel.BackColor = System.Drawing.SystemColors.Control
        Me._containsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me._containsLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._containsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me._containsLabel.Location = New System.Drawing.Point(16, 38)
        Me._containsLabel.Name = "_containsLabel"
        Me._containsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._containsLabel.Size = New System.Drawing.Size(73, 25)
        Me._containsLabel.TabIndex = 0
        Me._containsLabel.Text = "Co&ntains:"
        Me._containsLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmOnlSearch
        '
        Me.AcceptButton = Me._okButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me._cancelButton
        Me.ClientSize = New System.Drawing.Size(493, 385)
        Me.Controls.Add(Me._helpButton)
        Me.Controls.Add(Me._searchConjectureSelectionPanel)
        Me.Controls.Add(Me._additionalSearchTypeSelectionPanel)
        Me.Controls.Add(Me._primarySearchTypeSelectionPanel)
        Me.Controls.Add(Me._cancelButton)
        Me.Controls.Add(Me._okButton)
        Me.Controls.Add(Me._sitesListView)
        Me.Controls.Add(Me._queryTextBox)
        Me.Controls.Add(Me._additionalSearchTermTextBox)
        Me.Controls.Add(Me._searchTermTextBox)
        Me.Controls.Add(Me._sitesLabel)
        Me.Controls.Add(Me._queryLabel)
        Me.Controls.Add(Me._additionalSearchContainsLabel)
        Me.Controls.Add(Me._containsLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOnlSearch"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Online Search"
        Me._searchConjectureSelectionPanel.ResumeLayout(False)
        Me._additionalSearchTypeSelectionPanel.ResumeLayout(False)
        Me._primarySearchTypeSelectionPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
