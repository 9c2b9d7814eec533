Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRegistrationInfo
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		IsInitializing = True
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
	Public WithEvents chkCorporate As System.Windows.Forms.CheckBox
	Public WithEvents chkSpeak As System.Windows.Forms.CheckBox
	Public WithEvents txtLastName As System.Windows.Forms.TextBox
	Public WithEvents txtState As System.Windows.Forms.TextBox
	Public WithEvents txtHomePhone As System.Windows.Forms.TextBox
	Public WithEvents txtWorkPhone As System.Windows.Forms.TextBox
	Public WithEvents txtEMail As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtCountry As System.Windows.Forms.TextBox
	Public WithEvents txtZip As System.Windows.Forms.TextBox
	Public WithEvents txtCity As System.Windows.Forms.TextBox
	Public WithEvents txtAddress2 As System.Windows.Forms.TextBox
	Public WithEvents txtAddress1 As System.Windows.Forms.TextBox
	Public WithEvents txtCompanyName As System.Windows.Forms.TextBox
	Public WithEvents txtFirstName As System.Windows.Forms.TextBox
	Public WithEvents lblDirections As System.Windows.Forms.Label
	Public WithEvents lblHomePhone As System.Windows.Forms.Label
	Public WithEvents lblWorkPhone As System.Windows.Forms.Label
	Public WithEvents lblEMail As System.Windows.Forms.Label
	Public WithEvents lblCountry As System.Windows.Forms.Label
	Public WithEvents lblZip As System.Windows.Forms.Label
	Public WithEvents lblState As System.Windows.Forms.Label
	Public WithEvents lblCity As System.Windows.Forms.Label
	Public WithEvents lblAddress2 As System.Windows.Forms.Label
	Public WithEvents lblAddress1 As System.Windows.Forms.Label
	Public WithEvents lblCompanyName As System.Windows.Forms.Label
	Public WithEvents lblLastName As System.Windows.Forms.Label
	Public WithEvents lblFirstName As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRegistrationInfo))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.chkCorporate = New System.Windows.Forms.CheckBox()
        Me.chkSpeak = New System.Windows.Forms.CheckBox()
        Me.txtLastName = New System.Windows.Forms.TextBox()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.txtHomePhone = New System.Windows.Forms.TextBox()
        Me.txtWorkPhone = New System.Windows.Forms.TextBox()
        Me.txtEMail = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.txtAddress2 = New System.Windows.Forms.TextBox()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.lblDirections = New System.Windows.Forms.Label()
        Me.lblHomePhone = New System.Windows.Forms.Label()
        Me.lblWorkPhone = New System.Windows.Forms.Label()
        Me.lblEMail = New System.Windows.Forms.Label()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.lblZip = New System.Windows.Forms.Label()
        Me.lblState = New System.Windows.Forms.Label()
        Me.lblCity = New System.Windows.Forms.Label()
        Me.lblAddress2 = New System.Windows.Forms.Label()
        Me.lblAddress1 = New System.Windows.Forms.Label()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.lblLastName = New System.Windows.Forms.Label()
        Me.lblFirstName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'chkCorporate
        '
        Me.chkCorporate.BackColor = System.Drawing.SystemColors.Control
        Me.chkCorporate.CausesValidation = True
        Me.chkCorporate.Enabled = True
        Me.chkCorporate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCorporate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCorporate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCorporate.Appearance = System.Windows.Forms.Appearance.Normal
        Me.chkCorporate.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkCorporate.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.chkCorporate.Text = "Institutional/Business Purchase"
        Me.chkCorporate.Size = New System.Drawing.Size(265, 17)
        Me.chkCorporate.Location = New System.Drawing.Point(8, 64)
        Me.chkCorporate.TabIndex = 4
        Me.chkCorporate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCorporate.TabStop = True
        Me.chkCorporate.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.chkCorporate.Visible = True
        Me.chkCorporate.Name = "chkCorporate"
        '
        'chkSpeak
        '
        Me.chkSpeak.BackColor = System.Drawing.SystemColors.Control
        Me.chkSpeak.CausesValidation = True
        Me.chkSpeak.Enabled = True
        Me.chkSpeak.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSpeak.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSpeak.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSpeak.Appearance = System.Windows.Forms.Appearance.Normal
        Me.chkSpeak.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkSpeak.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.chkSpeak.Text = "Speech enabled"
        Me.chkSpeak.Size = New System.Drawing.Size(249, 17)
        Me.chkSpeak.Location = New System.Drawing.Point(16, 408)
        Me.chkSpeak.TabIndex = 26
        Me.chkSpeak.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSpeak.TabStop = True
        Me.chkSpeak.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.chkSpeak.Visible = True
        Me.chkSpeak.Name = "chkSpeak"
        '
        'txtLastName
        '
        Me.txtLastName.AutoSize = False
        Me.txtLastName.Size = New System.Drawing.Size(265, 24)
        Me.txtLastName.Location = New System.Drawing.Point(288, 32)
        Me.txtLastName.TabIndex = 3
        Me.txtLastName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastName.AcceptsReturn = True
        Me.txtLastName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtLastName.BackColor = System.Drawing.SystemColors.Window
        Me.txtLastName.CausesValidation = True
        Me.txtLastName.Enabled = True
        Me.txtLastName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLastName.HideSelection = True
        Me.txtLastName.ReadOnly = False
        Me.txtLastName.Maxlength = 0
        Me.txtLastName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLastName.MultiLine = False
        Me.txtLastName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLastName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtLastName.TabStop = True
        Me.txtLastName.Visible = True
        Me.txtLastName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtLastName.Name = "txtLastName"
        '
        'txtState
        '
        Me.txtState.AutoSize = False
        Me.txtState.Size = New System.Drawing.Size(265, 25)
        Me.txtState.Location = New System.Drawing.Point(288, 192)
        Me.txtState.TabIndex = 14
        Me.txtState.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtState.AcceptsReturn = True
        Me.txtState.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtState.BackColor = System.Drawing.SystemColors.Window
        Me.txtState.CausesValidation = True
        Me.txtState.Enabled = True
        Me.txtState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtState.HideSelection = True
        Me.txtState.ReadOnly = False
        Me.txtState.Maxlength = 0
        Me.txtState.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtState.MultiLine = False
        Me.txtState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtState.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtState.TabStop = True
        Me.txtState.Visible = True
        Me.txtState.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtState.Name = "txtState"
        '
        'txtHomePhone
        '
        Me.txtHomePhone.AutoSize = False
        Me.txtHomePhone.Size = New System.Drawing.Size(185, 24)
        Me.txtHomePhone.Location = New System.Drawing.Point(8, 288)
        Me.txtHomePhone.TabIndex = 20
        Me.txtHomePhone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHomePhone.AcceptsReturn = True
        Me.txtHomePhone.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtHomePhone.BackColor = System.Drawing.SystemColors.Window
        Me.txtHomePhone.CausesValidation = True
        Me.txtHomePhone.Enabled = True
        Me.txtHomePhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtHomePhone.HideSelection = True
        Me.txtHomePhone.ReadOnly = False
        Me.txtHomePhone.Maxlength = 0
        Me.txtHomePhone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHomePhone.MultiLine = False
        Me.txtHomePhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtHomePhone.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtHomePhone.TabStop = True
        Me.txtHomePhone.Visible = True
        Me.txtHomePhone.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtHomePhone.Name = "txtHomePhone"
        '
        'txtWorkPhone
        '
        Me.txtWorkPhone.AutoSize = False
        Me.txtWorkPhone.Size = New System.Drawing.Size(185, 24)
        Me.txtWorkPhone.Location = New System.Drawing.Point(288, 288)
        Me.txtWorkPhone.TabIndex = 22
        Me.txtWorkPhone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWorkPhone.AcceptsReturn = True
        Me.txtWorkPhone.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtWorkPhone.BackColor = System.Drawing.SystemColors.Window
        Me.txtWorkPhone.CausesValidation = True
        Me.txtWorkPhone.Enabled = True
        Me.txtWorkPhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWorkPhone.HideSelection = True
        Me.txtWorkPhone.ReadOnly = False
        Me.txtWorkPhone.Maxlength = 0
        Me.txtWorkPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWorkPhone.MultiLine = False
        Me.txtWorkPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWorkPhone.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtWorkPhone.TabStop = True
        Me.txtWorkPhone.Visible = True
        Me.txtWorkPhone.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtWorkPhone.Name = "txtWorkPhone"
        '
        'txtEMail
        '
        Me.txtEMail.AutoSize = False
        Me.txtEMail.Size = New System.Drawing.Size(185, 24)
        Me.txtEMail.Location = New System.Drawing.Point(8, 336)
        Me.txtEMail.TabIndex = 24
        Me.txtEMail.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEMail.AcceptsReturn = True
        Me.txtEMail.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtEMail.BackColor = System.Drawing.SystemColors.Window
        Me.txtEMail.CausesValidation = True
        Me.txtEMail.Enabled = True
        Me.txtEMail.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEMail.HideSelection = True
        Me.txtEMail.ReadOnly = False
        Me.txtEMail.Maxlength = 0
        Me.txtEMail.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtEMail.MultiLine = False
        Me.txtEMail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEMail.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtEMail.TabStop = True
        Me.txtEMail.Visible = True
        Me.txtEMail.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtEMail.Name = "txtEMail"
        '
        'cmdCancel
        '
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.cmdCancel
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
        Me.cmdCancel.Location = New System.Drawing.Point(464, 400)
        Me.cmdCancel.TabIndex = 28
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AcceptButton = Me.cmdOK
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.CausesValidation = True
        Me.cmdOK.Enabled = True
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.TabStop = True
        Me.cmdOK.Text = "&Next"
        Me.cmdOK.Size = New System.Drawing.Size(81, 33)
        Me.cmdOK.Location = New System.Drawing.Point(368, 400)
        Me.cmdOK.TabIndex = 27
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Name = "cmdOK"
        '
        'txtCountry
        '
        Me.txtCountry.AutoSize = False
        Me.txtCountry.Size = New System.Drawing.Size(185, 24)
        Me.txtCountry.Location = New System.Drawing.Point(288, 240)
        Me.txtCountry.TabIndex = 18
        Me.txtCountry.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCountry.AcceptsReturn = True
        Me.txtCountry.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtCountry.BackColor = System.Drawing.SystemColors.Window
        Me.txtCountry.CausesValidation = True
        Me.txtCountry.Enabled = True
        Me.txtCountry.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCountry.HideSelection = True
        Me.txtCountry.ReadOnly = False
        Me.txtCountry.Maxlength = 0
        Me.txtCountry.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCountry.MultiLine = False
        Me.txtCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCountry.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCountry.TabStop = True
        Me.txtCountry.Visible = True
        Me.txtCountry.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCountry.Name = "txtCountry"
        '
        'txtZip
        '
        Me.txtZip.AutoSize = False
        Me.txtZip.Size = New System.Drawing.Size(185, 24)
        Me.txtZip.Location = New System.Drawing.Point(8, 240)
        Me.txtZip.TabIndex = 16
        Me.txtZip.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZip.AcceptsReturn = True
        Me.txtZip.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtZip.BackColor = System.Drawing.SystemColors.Window
        Me.txtZip.CausesValidation = True
        Me.txtZip.Enabled = True
        Me.txtZip.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtZip.HideSelection = True
        Me.txtZip.ReadOnly = False
        Me.txtZip.Maxlength = 0
        Me.txtZip.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtZip.MultiLine = False
        Me.txtZip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtZip.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtZip.TabStop = True
        Me.txtZip.Visible = True
        Me.txtZip.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtZip.Name = "txtZip"
        '
        'txtCity
        '
        Me.txtCity.AutoSize = False
        Me.txtCity.Size = New System.Drawing.Size(265, 24)
        Me.txtCity.Location = New System.Drawing.Point(8, 192)
        Me.txtCity.TabIndex = 12
        Me.txtCity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.AcceptsReturn = True
        Me.txtCity.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtCity.BackColor = System.Drawing.SystemColors.Window
        Me.txtCity.CausesValidation = True
        Me.txtCity.Enabled = True
        Me.txtCity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCity.HideSelection = True
        Me.txtCity.ReadOnly = False
        Me.txtCity.Maxlength = 0
        Me.txtCity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCity.MultiLine = False
        Me.txtCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCity.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCity.TabStop = True
        Me.txtCity.Visible = True
        Me.txtCity.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCity.Name = "txtCity"
        '
        'txtAddress2
        '
        Me.txtAddress2.AutoSize = False
        Me.txtAddress2.Size = New System.Drawing.Size(265, 24)
        Me.txtAddress2.Location = New System.Drawing.Point(288, 144)
        Me.txtAddress2.TabIndex = 10
        Me.txtAddress2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress2.AcceptsReturn = True
        Me.txtAddress2.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAddress2.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddress2.CausesValidation = True
        Me.txtAddress2.Enabled = True
        Me.txtAddress2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddress2.HideSelection = True
        Me.txtAddress2.ReadOnly = False
        Me.txtAddress2.Maxlength = 0
        Me.txtAddress2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddress2.MultiLine = False
        Me.txtAddress2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddress2.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtAddress2.TabStop = True
        Me.txtAddress2.Visible = True
        Me.txtAddress2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAddress2.Name = "txtAddress2"
        '
        'txtAddress1
        '
        Me.txtAddress1.AutoSize = False
        Me.txtAddress1.Size = New System.Drawing.Size(265, 24)
        Me.txtAddress1.Location = New System.Drawing.Point(8, 144)
        Me.txtAddress1.TabIndex = 8
        Me.txtAddress1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress1.AcceptsReturn = True
        Me.txtAddress1.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAddress1.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddress1.CausesValidation = True
        Me.txtAddress1.Enabled = True
        Me.txtAddress1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddress1.HideSelection = True
        Me.txtAddress1.ReadOnly = False
        Me.txtAddress1.Maxlength = 0
        Me.txtAddress1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddress1.MultiLine = False
        Me.txtAddress1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddress1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtAddress1.TabStop = True
        Me.txtAddress1.Visible = True
        Me.txtAddress1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAddress1.Name = "txtAddress1"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.AutoSize = False
        Me.txtCompanyName.Size = New System.Drawing.Size(265, 24)
        Me.txtCompanyName.Location = New System.Drawing.Point(8, 96)
        Me.txtCompanyName.TabIndex = 6
        Me.txtCompanyName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompanyName.AcceptsReturn = True
        Me.txtCompanyName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtCompanyName.BackColor = System.Drawing.SystemColors.Window
        Me.txtCompanyName.CausesValidation = True
        Me.txtCompanyName.Enabled = True
        Me.txtCompanyName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCompanyName.HideSelection = True
        Me.txtCompanyName.ReadOnly = False
        Me.txtCompanyName.Maxlength = 0
        Me.txtCompanyName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCompanyName.MultiLine = False
        Me.txtCompanyName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCompanyName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtCompanyName.TabStop = True
        Me.txtCompanyName.Visible = True
        Me.txtCompanyName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtCompanyName.Name = "txtCompanyName"
        '
        'txtFirstName
        '
        Me.txtFirstName.AutoSize = False
        Me.txtFirstName.Size = New System.Drawing.Size(265, 24)
        Me.txtFirstName.Location = New System.Drawing.Point(8, 32)
        Me.txtFirstName.TabIndex = 1
        Me.txtFirstName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirstName.AcceptsReturn = True
        Me.txtFirstName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtFirstName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFirstName.CausesValidation = True
        Me.txtFirstName.Enabled = True
        Me.txtFirstName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFirstName.HideSelection = True
        Me.txtFirstName.ReadOnly = False
        Me.txtFirstName.Maxlength = 0
        Me.txtFirstName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFirstName.MultiLine = False
        Me.txtFirstName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFirstName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtFirstName.TabStop = True
        Me.txtFirstName.Visible = True
        Me.txtFirstName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtFirstName.Name = "txtFirstName"
        '
        'lblDirections
        '
        Me.lblDirections.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblDirections.Text = "* Items appearing with an asterisk and in red are required to proceed."
        Me.lblDirections.ForeColor = System.Drawing.Color.Red
        Me.lblDirections.Size = New System.Drawing.Size(545, 17)
        Me.lblDirections.Location = New System.Drawing.Point(8, 376)
        Me.lblDirections.TabIndex = 25
        Me.lblDirections.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDirections.BackColor = System.Drawing.SystemColors.Control
        Me.lblDirections.Enabled = True
        Me.lblDirections.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDirections.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDirections.UseMnemonic = True
        Me.lblDirections.Visible = True
        Me.lblDirections.AutoSize = False
        Me.lblDirections.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblDirections.Name = "lblDirections"
        '
        'lblHomePhone
        '
        Me.lblHomePhone.Text = "* Phone Number:"
        Me.lblHomePhone.ForeColor = System.Drawing.Color.Red
        Me.lblHomePhone.Size = New System.Drawing.Size(257, 17)
        Me.lblHomePhone.Location = New System.Drawing.Point(8, 272)
        Me.lblHomePhone.TabIndex = 19
        Me.lblHomePhone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHomePhone.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblHomePhone.BackColor = System.Drawing.SystemColors.Control
        Me.lblHomePhone.Enabled = True
        Me.lblHomePhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHomePhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHomePhone.UseMnemonic = True
        Me.lblHomePhone.Visible = True
        Me.lblHomePhone.AutoSize = False
        Me.lblHomePhone.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblHomePhone.Name = "lblHomePhone"
        '
        'lblWorkPhone
        '
        Me.lblWorkPhone.Text = "Work Phone Number:"
        Me.lblWorkPhone.Size = New System.Drawing.Size(249, 17)
        Me.lblWorkPhone.Location = New System.Drawing.Point(288, 272)
        Me.lblWorkPhone.TabIndex = 21
        Me.lblWorkPhone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkPhone.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblWorkPhone.BackColor = System.Drawing.SystemColors.Control
        Me.lblWorkPhone.Enabled = True
        Me.lblWorkPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWorkPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWorkPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWorkPhone.UseMnemonic = True
        Me.lblWorkPhone.Visible = True
        Me.lblWorkPhone.AutoSize = False
        Me.lblWorkPhone.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblWorkPhone.Name = "lblWorkPhone"
        '
        'lblEMail
        '
        Me.lblEMail.Text = "* E-Mail Address:"
        Me.lblEMail.ForeColor = System.Drawing.Color.Red
        Me.lblEMail.Size = New System.Drawing.Size(249, 17)
        Me.lblEMail.Location = New System.Drawing.Point(8, 320)
        Me.lblEMail.TabIndex = 23
        Me.lblEMail.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEMail.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblEMail.BackColor = System.Drawing.SystemColors.Control
        Me.lblEMail.Enabled = True
        Me.lblEMail.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEMail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEMail.UseMnemonic = True
        Me.lblEMail.Visible = True
        Me.lblEMail.AutoSize = False
        Me.lblEMail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblEMail.Name = "lblEMail"
        '
        'lblCountry
        '
        Me.lblCountry.Text = "* Country:"
        Me.lblCountry.ForeColor = System.Drawing.Color.Red
        Me.lblCountry.Size = New System.Drawing.Size(249, 17)
        Me.lblCountry.Location = New System.Drawing.Point(288, 224)
        Me.lblCountry.TabIndex = 17
        Me.lblCountry.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountry.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCountry.BackColor = System.Drawing.SystemColors.Control
        Me.lblCountry.Enabled = True
        Me.lblCountry.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCountry.UseMnemonic = True
        Me.lblCountry.Visible = True
        Me.lblCountry.AutoSize = False
        Me.lblCountry.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblCountry.Name = "lblCountry"
        '
        'lblZip
        '
        Me.lblZip.Text = "* ZIP Code:"
        Me.lblZip.ForeColor = System.Drawing.Color.Red
        Me.lblZip.Size = New System.Drawing.Size(249, 17)
        Me.lblZip.Location = New System.Drawing.Point(8, 224)
        Me.lblZip.TabIndex = 15
        Me.lblZip.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZip.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblZip.BackColor = System.Drawing.SystemColors.Control
        Me.lblZip.Enabled = True
        Me.lblZip.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblZip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZip.UseMnemonic = True
        Me.lblZip.Visible = True
        Me.lblZip.AutoSize = False
        Me.lblZip.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblZip.Name = "lblZip"
        '
        'lblState
        '
        Me.lblState.Text = "* State/Province:"
        Me.lblState.ForeColor = System.Drawing.Color.Red
        Me.lblState.Size = New System.Drawing.Size(257, 17)
        Me.lblState.Location = New System.Drawing.Point(288, 176)
        Me.lblState.TabIndex = 13
        Me.lblState.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblState.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblState.BackColor = System.Drawing.SystemColors.Control
        Me.lblState.Enabled = True
        Me.lblState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblState.UseMnemonic = True
        Me.lblState.Visible = True
        Me.lblState.AutoSize = False
        Me.lblState.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblState.Name = "lblState"
        '
        'lblCity
        '
        Me.lblCity.Text = "* City:"
        Me.lblCity.ForeColor = System.Drawing.Color.Red
        Me.lblCity.Size = New System.Drawing.Size(257, 17)
        Me.lblCity.Location = New System.Drawing.Point(8, 176)
        Me.lblCity.TabIndex = 11
        Me.lblCity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCity.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCity.BackColor = System.Drawing.SystemColors.Control
        Me.lblCity.Enabled = True
        Me.lblCity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCity.UseMnemonic = True
        Me.lblCity.Visible = True
        Me.lblCity.AutoSize = False
        Me.lblCity.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblCity.Name = "lblCity"
        '
        'lblAddress2
        '
        Me.lblAddress2.Text = "Address 2:"
        Me.lblAddress2.Size = New System.Drawing.Size(257, 17)
        Me.lblAddress2.Location = New System.Drawing.Point(288, 128)
        Me.lblAddress2.TabIndex = 9
        Me.lblAddress2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddress2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblAddress2.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddress2.Enabled = True
        Me.lblAddress2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddress2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddress2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddress2.UseMnemonic = True
        Me.lblAddress2.Visible = True
        Me.lblAddress2.AutoSize = False
        Me.lblAddress2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblAddress2.Name = "lblAddress2"
        '
        'lblAddress1
        '
        Me.lblAddress1.Text = "* Address 1:"
        Me.lblAddress1.ForeColor = System.Drawing.Color.Red
        Me.lblAddress1.Size = New System.Drawing.Size(257, 17)
        Me.lblAddress1.Location = New System.Drawing.Point(8, 128)
        Me.lblAddress1.TabIndex = 7
        Me.lblAddress1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddress1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblAddress1.BackColor = System.Drawing.SystemColors.Control
        Me.lblAddress1.Enabled = True
        Me.lblAddress1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddress1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddress1.UseMnemonic = True
        Me.lblAddress1.Visible = True
        Me.lblAddress1.AutoSize = False
        Me.lblAddress1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblAddress1.Name = "lblAddress1"
        '
        'lblCompanyName
        '
        Me.lblCompanyName.Text = "Company Name:"
        Me.lblCompanyName.Size = New System.Drawing.Size(257, 17)
        Me.lblCompanyName.Location = New System.Drawing.Point(8, 80)
        Me.lblCompanyName.TabIndex = 5
        Me.lblCompanyName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyName.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCompanyName.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompanyName.Enabled = True
        Me.lblCompanyName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompanyName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompanyName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompanyName.UseMnemonic = True
        Me.lblCompanyName.Visible = True
        Me.lblCompanyName.AutoSize = False
        Me.lblCompanyName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblCompanyName.Name = "lblCompanyName"
        '
        'lblLastName
        '
        Me.lblLastName.Text = "* Last Name:"
        Me.lblLastName.ForeColor = System.Drawing.Color.Red
        Me.lblLastName.Size = New System.Drawing.Size(257, 17)
        Me.lblLastName.Location = New System.Drawing.Point(288, 16)
        Me.lblLastName.TabIndex = 2
        Me.lblLastName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastName.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblLastName.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastName.Enabled = True
        Me.lblLastName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastName.UseMnemonic = True
        Me.lblLastName.Visible = True
        Me.lblLastName.AutoSize = False
        Me.lblLastName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblLastName.Name = "lblLastName"
        '
        'lblFirstName
        '
        Me.lblFirstName.Text = "* First Name:"
        Me.lblFirstName.ForeColor = System.Drawing.Color.Red
        Me.lblFirstName.Size = New System.Drawing.Size(249, 17)
        Me.lblFirstName.Location = New System.Drawing.Point(8, 16)
        Me.lblFirstName.TabIndex = 0
        Me.lblFirstName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstName.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblFirstName.BackColor = System.Drawing.SystemColors.Control
        Me.lblFirstName.Enabled = True
        Me.lblFirstName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstName.UseMnemonic = True
        Me.lblFirstName.Visible = True
        Me.lblFirstName.AutoSize = False
        Me.lblFirstName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblFirstName.Name = "lblFirstName"
        '
        'frmRegistrationInfo
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Registration Information (1 of 2)"
        Me.ClientSize = New System.Drawing.Size(561, 441)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.ControlBox = False
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("frmRegistrationInfo.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmRegistrationInfo"
        Me.Controls.Add(chkCorporate)
        Me.Controls.Add(chkSpeak)
        Me.Controls.Add(txtLastName)
        Me.Controls.Add(txtState)
        Me.Controls.Add(txtHomePhone)
        Me.Controls.Add(txtWorkPhone)
        Me.Controls.Add(txtEMail)
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(txtCountry)
        Me.Controls.Add(txtZip)
        Me.Controls.Add(txtCity)
        Me.Controls.Add(txtAddress2)
        Me.Controls.Add(txtAddress1)
        Me.Controls.Add(txtCompanyName)
        Me.Controls.Add(txtFirstName)
        Me.Controls.Add(lblDirections)
        Me.Controls.Add(lblHomePhone)
        Me.Controls.Add(lblWorkPhone)
        Me.Controls.Add(lblEMail)
        Me.Controls.Add(lblCountry)
        Me.Controls.Add(lblZip)
        Me.Controls.Add(lblState)
        Me.Controls.Add(lblCity)
        Me.Controls.Add(lblAddress2)
        Me.Controls.Add(lblAddress1)
        Me.Controls.Add(lblCompanyName)
        Me.Controls.Add(lblLastName)
        Me.Controls.Add(lblFirstName)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
