<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendEmail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSendEmail))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdSend = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.tbEmailMsg = New System.Windows.Forms.TextBox
        Me.lbMessage = New System.Windows.Forms.Label
        Me.tbSubject = New System.Windows.Forms.TextBox
        Me.lbSubject = New System.Windows.Forms.Label
        Me.Sendto = New System.Windows.Forms.TextBox
        Me.lbSendTo = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmdSend, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(260, 252)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cmdSend
        '
        Me.cmdSend.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdSend.Location = New System.Drawing.Point(3, 3)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(67, 23)
        Me.cmdSend.TabIndex = 0
        Me.cmdSend.Text = "&Send"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(76, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(67, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'tbEmailMsg
        '
        Me.tbEmailMsg.AcceptsReturn = True
        Me.tbEmailMsg.AcceptsTab = True
        Me.tbEmailMsg.Location = New System.Drawing.Point(16, 95)
        Me.tbEmailMsg.Multiline = True
        Me.tbEmailMsg.Name = "tbEmailMsg"
        Me.tbEmailMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbEmailMsg.Size = New System.Drawing.Size(390, 148)
        Me.tbEmailMsg.TabIndex = 12
        '
        'lbMessage
        '
        Me.lbMessage.AutoSize = True
        Me.lbMessage.Location = New System.Drawing.Point(13, 68)
        Me.lbMessage.Name = "lbMessage"
        Me.lbMessage.Size = New System.Drawing.Size(53, 13)
        Me.lbMessage.TabIndex = 11
        Me.lbMessage.Text = "Message:"
        '
        'tbSubject
        '
        Me.tbSubject.Location = New System.Drawing.Point(87, 41)
        Me.tbSubject.Name = "tbSubject"
        Me.tbSubject.Size = New System.Drawing.Size(319, 20)
        Me.tbSubject.TabIndex = 10
        '
        'lbSubject
        '
        Me.lbSubject.AutoSize = True
        Me.lbSubject.Location = New System.Drawing.Point(13, 41)
        Me.lbSubject.Name = "lbSubject"
        Me.lbSubject.Size = New System.Drawing.Size(46, 13)
        Me.lbSubject.TabIndex = 9
        Me.lbSubject.Text = "Subject:"
        '
        'Sendto
        '
        Me.Sendto.Location = New System.Drawing.Point(88, 13)
        Me.Sendto.Name = "Sendto"
        Me.Sendto.Size = New System.Drawing.Size(318, 20)
        Me.Sendto.TabIndex = 8
        '
        'lbSendTo
        '
        Me.lbSendTo.AutoSize = True
        Me.lbSendTo.Location = New System.Drawing.Point(13, 16)
        Me.lbSendTo.Name = "lbSendTo"
        Me.lbSendTo.Size = New System.Drawing.Size(51, 13)
        Me.lbSendTo.TabIndex = 7
        Me.lbSendTo.Text = "Send To:"
        '
        'frmSendEmail
        '
        Me.AcceptButton = Me.cmdSend
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(432, 293)
        Me.Controls.Add(Me.tbEmailMsg)
        Me.Controls.Add(Me.lbMessage)
        Me.Controls.Add(Me.tbSubject)
        Me.Controls.Add(Me.lbSubject)
        Me.Controls.Add(Me.Sendto)
        Me.Controls.Add(Me.lbSendTo)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSendEmail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmSendEmail"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tbEmailMsg As System.Windows.Forms.TextBox
    Friend WithEvents lbMessage As System.Windows.Forms.Label
    Friend WithEvents tbSubject As System.Windows.Forms.TextBox
    Friend WithEvents lbSubject As System.Windows.Forms.Label
    Friend WithEvents Sendto As System.Windows.Forms.TextBox
    Friend WithEvents lbSendTo As System.Windows.Forms.Label
End Class
