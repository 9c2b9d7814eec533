<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOnlMagSearch
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		initializingForm = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		initializingForm = False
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
    Public WithEvents comboSVar3 As System.Windows.Forms.ComboBox
    Public WithEvents comboSVar2 As System.Windows.Forms.ComboBox
    Public WithEvents txtSVal3 As System.Windows.Forms.TextBox
    Public WithEvents txtSVal2 As System.Windows.Forms.TextBox
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lvwMagSites As System.Windows.Forms.ListView
    Public WithEvents txtQuery As System.Windows.Forms.TextBox
    Public WithEvents txtSVal1 As System.Windows.Forms.TextBox
    Public WithEvents lblYear As System.Windows.Forms.Label
    Public WithEvents lblMonth As System.Windows.Forms.Label
    Public WithEvents lblTo As System.Windows.Forms.Label
    Public WithEvents lblFrom As System.Windows.Forms.Label
    Public WithEvents lblSites As System.Windows.Forms.Label
    Public WithEvents lblQuery As System.Windows.Forms.Label
    Public WithEvents lblContains As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOnlMagSearch))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.comboSVar3 = New System.Windows.Forms.ComboBox()
        Me.comboSVar2 = New System.Windows.Forms.ComboBox()
        Me.txtSVal3 = New System.Windows.Forms.TextBox()
        Me.txtSVal2 = New System.Windows.Forms.TextBox()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lvwMagSites = New System.Windows.Forms.ListView()
        Me.txtQuery = New System.Windows.Forms.TextBox()
        Me.txtSVal1 = New System.Windows.Forms.TextBox()
        Me.lblYear = New System.Windows.Forms.Label()
        Me.lblMonth = New System.Windows.Forms.Label()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.lblSites = New System.Windows.Forms.Label()
        Me.lblQuery = New System.Windows.Forms.Label()
        Me.lblContains = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'comboSVar3
        '
        Me.comboSVar3.BackColor = System.Drawing.SystemColors.Window
        Me.comboSVar3.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboSVar3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSVar3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboSVar3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboSVar3.Location = New System.Drawing.Point(168, 120)
        Me.comboSVar3.Name = "comboSVar3"
        Me.comboSVar3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboSVar3.Size = New System.Drawing.Size(57, 22)
        Me.comboSVar3.TabIndex = 8
        '
        'comboSVar2
        '
        Me.comboSVar2.BackColor = System.Drawing.SystemColors.Window
        Me.comboSVar2.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboSVar2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSVar2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboSVar2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboSVar2.Location = New System.Drawing.Point(168, 80)
        Me.comboSVar2.Name = "comboSVar2"
        Me.comboSVar2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboSVar2.Size = New System.Drawing.Size(57, 22)
        Me.comboSVar2.TabIndex = 5
        '
        'txtSVal3
        '
        Me.txtSVal3.AcceptsReturn = True
        Me.txtSVal3.BackColor = System.Drawing.SystemColors.Window
        Me.txtSVal3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSVal3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSVal3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSVal3.Location = New System.Drawing.Point(312, 120)
        Me.txtSVal3.MaxLength = 0
        Me.txtSVal3.Name = "txtSVal3"
        Me.txtSVal3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSVal3.Size = New System.Drawing.Size(81, 23)
        Me.txtSVal3.TabIndex = 9
        '
        'txtSVal2
        '
        Me.txtSVal2.AcceptsReturn = True
        Me.txtSVal2.BackColor = System.Drawing.SystemColors.Window
        Me.txtSVal2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSVal2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSVal2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSVal2.Location = New System.Drawing.Point(312, 80)
        Me.txtSVal2.MaxLength = 0
        Me.txtSVal2.Name = "txtSVal2"
        Me.txtSVal2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSVal2.Size = New System.Drawing.Size(81, 23)
        Me.txtSVal2.TabIndex = 6
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(328, 336)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(129, 33)
        Me.cmdHelp.TabIndex = 16
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(176, 336)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(129, 33)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(24, 336)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(129, 33)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lvwMagSites
        '
        Me.lvwMagSites.BackColor = System.Drawing.SystemColors.Window
        Me.lvwMagSites.CheckBoxes = True
        Me.lvwMagSites.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwMagSites.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwMagSites.HideSelection = False
        Me.lvwMagSites.LabelWrap = False
        Me.lvwMagSites.Location = New System.Drawing.Point(168, 232)
        Me.lvwMagSites.Name = "lvwMagSites"
        Me.lvwMagSites.Size = New System.Drawing.Size(305, 89)
        Me.lvwMagSites.TabIndex = 13
        Me.lvwMagSites.UseCompatibleStateImageBehavior = False
        Me.lvwMagSites.View = System.Windows.Forms.View.Details
        '
        'txtQuery
        '
        Me.txtQuery.AcceptsReturn = True
        Me.txtQuery.BackColor = System.Drawing.SystemColors.Window
        Me.txtQuery.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtQuery.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQuery.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQuery.Location = New System.Drawing.Point(168, 160)
        Me.txtQuery.MaxLength = 0
        Me.txtQuery.Multiline = True
        Me.txtQuery.Name = "txtQuery"
        Me.txtQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQuery.Size = New System.Drawing.Size(305, 49)
        Me.txtQuery.TabIndex = 11
        Me.txtQuery.Text = "Text1"
        '
        'txtSVal1
        '
        Me.txtSVal1.AcceptsReturn = True
        Me.txtSVal1.BackColor = System.Drawing.SystemColors.Window
        Me.txtSVal1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSVal1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSVal1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSVal1.Location = New System.Drawing.Point(168, 12)
        Me.txtSVal1.MaxLength = 0
        Me.txtSVal1.Name = "txtSVal1"
        Me.txtSVal1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSVal1.Size = New System.Drawing.Size(241, 25)
        Me.txtSVal1.TabIndex = 1
        '
        'lblYear
        '
        Me.lblYear.BackColor = System.Drawing.SystemColors.Control
        Me.lblYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblYear.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblYear.Location = New System.Drawing.Point(312, 56)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblYear.Size = New System.Drawing.Size(121, 17)
        Me.lblYear.TabIndex = 3
        Me.lblYear.Text = "Year (e.g. 2004):"
        '
        'lblMonth
        '
        Me.lblMonth.BackColor = System.Drawing.SystemColors.Control
        Me.lblMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMonth.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMonth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMonth.Location = New System.Drawing.Point(168, 56)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMonth.Size = New System.Drawing.Size(81, 17)
        Me.lblMonth.TabIndex = 2
        Me.lblMonth.Text = "Month:"
        '
        'lblTo
        '
        Me.lblTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTo.Location = New System.Drawing.Point(24, 120)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTo.Size = New System.Drawing.Size(129, 25)
        Me.lblTo.TabIndex = 7
        Me.lblTo.Text = "To:"
        Me.lblTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFrom
        '
        Me.lblFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFrom.Location = New System.Drawing.Point(24, 80)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFrom.Size = New System.Drawing.Size(129, 25)
        Me.lblFrom.TabIndex = 4
        Me.lblFrom.Text = "From:"
        Me.lblFrom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSites
        '
        Me.lblSites.BackColor = System.Drawing.SystemColors.Control
        Me.lblSites.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSites.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSites.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSites.Location = New System.Drawing.Point(24, 240)
        Me.lblSites.Name = "lblSites"
        Me.lblSites.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSites.Size = New System.Drawing.Size(129, 25)
        Me.lblSites.TabIndex = 12
        Me.lblSites.Text = "Si&tes:"
        Me.lblSites.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblQuery
        '
        Me.lblQuery.BackColor = System.Drawing.SystemColors.Control
        Me.lblQuery.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuery.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQuery.Location = New System.Drawing.Point(24, 168)
        Me.lblQuery.Name = "lblQuery"
        Me.lblQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblQuery.Size = New System.Drawing.Size(129, 25)
        Me.lblQuery.TabIndex = 10
        Me.lblQuery.Text = "&Query:"
        Me.lblQuery.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblContains
        '
        Me.lblContains.BackColor = System.Drawing.SystemColors.Control
        Me.lblContains.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContains.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContains.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContains.Location = New System.Drawing.Point(8, 16)
        Me.lblContains.Name = "lblContains"
        Me.lblContains.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContains.Size = New System.Drawing.Size(145, 22)
        Me.lblContains.TabIndex = 0
        Me.lblContains.Text = "Title Co&ntains:"
        Me.lblContains.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmOnlMagSearch
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(486, 378)
        Me.Controls.Add(Me.comboSVar3)
        Me.Controls.Add(Me.comboSVar2)
        Me.Controls.Add(Me.txtSVal3)
        Me.Controls.Add(Me.txtSVal2)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lvwMagSites)
        Me.Controls.Add(Me.txtQuery)
        Me.Controls.Add(Me.txtSVal1)
        Me.Controls.Add(Me.lblYear)
        Me.Controls.Add(Me.lblMonth)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.lblSites)
        Me.Controls.Add(Me.lblQuery)
        Me.Controls.Add(Me.lblContains)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOnlMagSearch"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Online Magazine Search"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
