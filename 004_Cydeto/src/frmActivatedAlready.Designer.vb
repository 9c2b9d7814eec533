<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmActivatedAlready
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Public WithEvents cmdUpdate As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblOnline As System.Windows.Forms.Label
	Public WithEvents lblActivatedAlready As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivatedAlready))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblOnline = New System.Windows.Forms.Label()
        Me.lblActivatedAlready = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdate.Location = New System.Drawing.Point(256, 113)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpdate.Size = New System.Drawing.Size(81, 33)
        Me.cmdUpdate.TabIndex = 4
        Me.cmdUpdate.Text = "&Update..."
        Me.cmdUpdate.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(152, 113)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 33)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblOnline
        '
        Me.lblOnline.BackColor = System.Drawing.SystemColors.Control
        Me.lblOnline.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOnline.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOnline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOnline.Location = New System.Drawing.Point(8, 41)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOnline.Size = New System.Drawing.Size(473, 65)
        Me.lblOnline.TabIndex = 2
        Me.lblOnline.Text = "     If you registered this software online and wish to update your registration" &
    " info, click the ""&Update..."" button below.  You will need your Username and Pass" &
    "word (or Serial Number) to continue."
        '
        'lblActivatedAlready
        '
        Me.lblActivatedAlready.BackColor = System.Drawing.SystemColors.Control
        Me.lblActivatedAlready.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblActivatedAlready.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActivatedAlready.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblActivatedAlready.Location = New System.Drawing.Point(8, 8)
        Me.lblActivatedAlready.Name = "lblActivatedAlready"
        Me.lblActivatedAlready.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblActivatedAlready.Size = New System.Drawing.Size(473, 33)
        Me.lblActivatedAlready.TabIndex = 0
        Me.lblActivatedAlready.Text = "<Product Type>"
        '
        'frmActivatedAlready
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(489, 159)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.lblActivatedAlready)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivatedAlready"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Welnemex 3000 Product Registration"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
