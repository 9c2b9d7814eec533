<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditColumnHeader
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
        Me.labelCol1 = New System.Windows.Forms.Label()
        Me.txbCol1 = New System.Windows.Forms.TextBox()
        Me.labelCol2 = New System.Windows.Forms.Label()
        Me.labelCol3 = New System.Windows.Forms.Label()
        Me.txbCol2 = New System.Windows.Forms.TextBox()
        Me.txbCol3 = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'labelCol1
        '
        Me.labelCol1.AutoSize = True
        Me.labelCol1.Location = New System.Drawing.Point(10, 15)
        Me.labelCol1.Name = "labelCol1"
        Me.labelCol1.Size = New System.Drawing.Size(131, 13)
        Me.labelCol1.TabIndex = 0
        Me.labelCol1.Text = "Header Text for Column 1:"
        '
        'txbCol1
        '
        Me.txbCol1.Location = New System.Drawing.Point(147, 12)
        Me.txbCol1.Name = "txbCol1"
        Me.txbCol1.Size = New System.Drawing.Size(193, 20)
        Me.txbCol1.TabIndex = 1
        '
        'labelCol2
        '
        Me.labelCol2.AutoSize = True
        Me.labelCol2.Location = New System.Drawing.Point(10, 49)
        Me.labelCol2.Name = "labelCol2"
        Me.labelCol2.Size = New System.Drawing.Size(131, 13)
        Me.labelCol2.TabIndex = 2
        Me.labelCol2.Text = "Header Text for Column 2:"
        '
        'labelCol3
        '
        Me.labelCol3.AutoSize = True
        Me.labelCol3.Location = New System.Drawing.Point(10, 88)
        Me.labelCol3.Name = "labelCol3"
        Me.labelCol3.Size = New System.Drawing.Size(131, 13)
        Me.labelCol3.TabIndex = 3
        Me.labelCol3.Text = "Header Text for Column 3:"
        '
        'txbCol2
        '
        Me.txbCol2.Location = New System.Drawing.Point(147, 46)
        Me.txbCol2.Name = "txbCol2"
        Me.txbCol2.Size = New System.Drawing.Size(193, 20)
        Me.txbCol2.TabIndex = 4
        '
        'txbCol3
        '
        Me.txbCol3.Location = New System.Drawing.Point(147, 81)
        Me.txbCol3.Name = "txbCol3"
        Me.txbCol3.Size = New System.Drawing.Size(193, 20)
        Me.txbCol3.TabIndex = 5
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(28, 111)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(113, 31)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(212, 111)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(113, 31)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmEditColumnHeader
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(358, 158)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txbCol3)
        Me.Controls.Add(Me.txbCol2)
        Me.Controls.Add(Me.labelCol3)
        Me.Controls.Add(Me.labelCol2)
        Me.Controls.Add(Me.txbCol1)
        Me.Controls.Add(Me.labelCol1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEditColumnHeader"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit Column Headers"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labelCol1 As System.Windows.Forms.Label
    Friend WithEvents txbCol1 As System.Windows.Forms.TextBox
    Friend WithEvents labelCol2 As System.Windows.Forms.Label
    Friend WithEvents labelCol3 As System.Windows.Forms.Label
    Friend WithEvents txbCol2 As System.Windows.Forms.TextBox
    Friend WithEvents txbCol3 As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
