<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUniFileProps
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUniFileProps))
me.lblTitle = New System.Windows.Forms.Label
me.lblLocation = New System.Windows.Forms.Label
me.tbLocation = New System.Windows.Forms.TextBox
me.lblSize = New System.Windows.Forms.Label
me.tbSize = New System.Windows.Forms.TextBox
me.lblCreation = New System.Windows.Forms.Label
me.tbCreation = New System.Windows.Forms.TextBox
me.cbReadOnly = New System.Windows.Forms.CheckBox
me.cmdOK = New System.Windows.Forms.Button
Me.SuspendLayout
'
'lblTitle
'
me.lblTitle.AutoSize = true
me.lblTitle.Location = New System.Drawing.Point(12, 18)
me.lblTitle.Name = "lblTitle"
me.lblTitle.Size = New System.Drawing.Size(107, 13)
me.lblTitle.TabIndex = 0
me.lblTitle.Text = "&File Properties for %%"
'
'lblLocation
'
me.lblLocation.AutoSize = true
me.lblLocation.Location = New System.Drawing.Point(12, 52)
me.lblLocation.Name = "lblLocation"
me.lblLocation.Size = New System.Drawing.Size(51, 13)
me.lblLocation.TabIndex = 1
me.lblLocation.Text = "&Location:"
'
'tbLocation
'
me.tbLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
me.tbLocation.Location = New System.Drawing.Point(116, 49)
me.tbLocation.Name = "tbLocation"
me.tbLocation.ReadOnly = true
me.tbLocation.Size = New System.Drawing.Size(230, 20)
me.tbLocation.TabIndex = 2
'
'lblSize
'
me.lblSize.AutoSize = true
me.lblSize.Location = New System.Drawing.Point(12, 85)
me.lblSize.Name = "lblSize"
me.lblSize.Size = New System.Drawing.Size(30, 13)
me.lblSize.TabIndex = 3
me.lblSize.Text = "Si&ze:"
'
'tbSize
'
me.tbSize.Location = New System.Drawing.Point(116, 82)
me.tbSize.Name = "tbSize"
me.tbSize.ReadOnly = true
me.tbSize.Size = New System.Drawing.Size(253, 20)
me.tbSize.TabIndex = 4
'
'lblCreation
'
me.lblCreation.AutoSize = true
me.lblCreation.Location = New System.Drawing.Point(12, 118)
me.lblCreation.Name = "lblCreation"
me.lblCreation.Size = New System.Drawing.Size(49, 13)
me.lblCreation.TabIndex = 5
me.lblCreation.Text = "&Creation:"
'
'tbCreation
'
me.tbCreation.Location = New System.Drawing.Point(116, 115)
me.tbCreation.Name = "tbCreation"
me.tbCreation.ReadOnly = true
me.tbCreation.Size = New System.Drawing.Size(253, 20)
me.tbCreation.TabIndex = 6
'
'cbReadOnly
'
me.cbReadOnly.AutoCheck = false
me.cbReadOnly.AutoSize = true
me.cbReadOnly.Location = New System.Drawing.Point(15, 151)
me.cbReadOnly.Name = "cbReadOnly"
me.cbReadOnly.Size = New System.Drawing.Size(74, 17)
me.cbReadOnly.TabIndex = 7
me.cbReadOnly.Text = "&Read-only"
me.cbReadOnly.UseVisualStyleBackColor = true
'
'cmdOK
'
me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
me.cmdOK.Location = New System.Drawing.Point(152, 182)
me.cmdOK.Name = "cmdOK"
me.cmdOK.Size = New System.Drawing.Size(84, 23)
me.cmdOK.TabIndex = 8
me.cmdOK.Text = "&OK"
me.cmdOK.UseVisualStyleBackColor = true
'
'frmUniFileProps
'
Me.AcceptButton = Me.cmdOK
Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.CancelButton = Me.cmdOK
Me.ClientSize = New System.Drawing.Size(392, 217)
Me.Controls.Add(Me.cbReadOnly)
Me.Controls.Add(Me.cmdOK)
Me.Controls.Add(Me.tbCreation)
Me.Controls.Add(Me.lblCreation)
Me.Controls.Add(Me.tbSize)
Me.Controls.Add(Me.lblSize)
Me.Controls.Add(Me.tbLocation)
Me.Controls.Add(Me.lblLocation)
Me.Controls.Add(Me.lblTitle)
Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
Me.Name = "frmUniFileProps"
Me.Text = "File Properties"
Me.ResumeLayout(false)
Me.PerformLayout

End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents tbLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents tbSize As System.Windows.Forms.TextBox
    Friend WithEvents lblCreation As System.Windows.Forms.Label
    Friend WithEvents tbCreation As System.Windows.Forms.TextBox
    Friend WithEvents cbReadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
