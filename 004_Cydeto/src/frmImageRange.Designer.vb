<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImageRange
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImageRange))
        Me.lblFromPage = New System.Windows.Forms.Label()
        Me.tbFromPage = New System.Windows.Forms.TextBox()
        Me.lblToPage = New System.Windows.Forms.Label()
        Me.tbToPage = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.cmdFromBrowse = New System.Windows.Forms.Button()
        Me.cmdToBrowse = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFromPage
        '
        Me.lblFromPage.AutoSize = True
        Me.lblFromPage.Location = New System.Drawing.Point(18, 14)
        Me.lblFromPage.Name = "lblFromPage"
        Me.lblFromPage.Size = New System.Drawing.Size(58, 13)
        Me.lblFromPage.TabIndex = 0
        Me.lblFromPage.Text = "&From Page"
        '
        'tbFromPage
        '
        Me.tbFromPage.Location = New System.Drawing.Point(82, 10)
        Me.tbFromPage.Name = "tbFromPage"
        Me.tbFromPage.Size = New System.Drawing.Size(46, 20)
        Me.tbFromPage.TabIndex = 1
        '
        'lblToPage
        '
        Me.lblToPage.AutoSize = True
        Me.lblToPage.Location = New System.Drawing.Point(255, 14)
        Me.lblToPage.Name = "lblToPage"
        Me.lblToPage.Size = New System.Drawing.Size(48, 13)
        Me.lblToPage.TabIndex = 3
        Me.lblToPage.Text = "&To Page"
        '
        'tbToPage
        '
        Me.tbToPage.Location = New System.Drawing.Point(309, 11)
        Me.tbToPage.Name = "tbToPage"
        Me.tbToPage.Size = New System.Drawing.Size(46, 20)
        Me.tbToPage.TabIndex = 4
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(99, 54)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(73, 29)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(196, 54)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(73, 29)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(293, 54)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(73, 29)
        Me.btnHelp.TabIndex = 8
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'cmdFromBrowse
        '
        Me.cmdFromBrowse.Location = New System.Drawing.Point(134, 9)
        Me.cmdFromBrowse.Name = "cmdFromBrowse"
        Me.cmdFromBrowse.Size = New System.Drawing.Size(75, 23)
        Me.cmdFromBrowse.TabIndex = 2
        Me.cmdFromBrowse.Text = "&Browse..."
        Me.cmdFromBrowse.UseVisualStyleBackColor = True
        '
        'cmdToBrowse
        '
        Me.cmdToBrowse.Location = New System.Drawing.Point(361, 9)
        Me.cmdToBrowse.Name = "cmdToBrowse"
        Me.cmdToBrowse.Size = New System.Drawing.Size(75, 23)
        Me.cmdToBrowse.TabIndex = 5
        Me.cmdToBrowse.Text = "B&rowse..."
        Me.cmdToBrowse.UseVisualStyleBackColor = True
        '
        'frmImageRange
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(465, 101)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdToBrowse)
        Me.Controls.Add(Me.cmdFromBrowse)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tbToPage)
        Me.Controls.Add(Me.lblToPage)
        Me.Controls.Add(Me.tbFromPage)
        Me.Controls.Add(Me.lblFromPage)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmImageRange"
        Me.Text = "Recognition Page Range"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblFromPage As System.Windows.Forms.Label
    Friend WithEvents tbFromPage As System.Windows.Forms.TextBox
    Friend WithEvents lblToPage As System.Windows.Forms.Label
    Friend WithEvents tbToPage As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents cmdFromBrowse As System.Windows.Forms.Button
    Friend WithEvents cmdToBrowse As System.Windows.Forms.Button

End Class
