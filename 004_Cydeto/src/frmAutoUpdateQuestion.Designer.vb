<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoUpdateQuestion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoUpdateQuestion))
        Me.chkDontAsk = New System.Windows.Forms.CheckBox()
        Me.lblQuestion = New System.Windows.Forms.Label()
        Me.cmdNo = New System.Windows.Forms.Button()
        Me.cmdYes = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkDontAsk
        '
        Me.chkDontAsk.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontAsk.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDontAsk.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontAsk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontAsk.Location = New System.Drawing.Point(16, 57)
        Me.chkDontAsk.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.chkDontAsk.Name = "chkDontAsk"
        Me.chkDontAsk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontAsk.Size = New System.Drawing.Size(188, 26)
        Me.chkDontAsk.TabIndex = 2
        Me.chkDontAsk.Text = "Don't Ask Me Again"
        Me.chkDontAsk.UseVisualStyleBackColor = False
        '
        'lblQuestion
        '
        Me.lblQuestion.BackColor = System.Drawing.SystemColors.Control
        Me.lblQuestion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuestion.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuestion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQuestion.Location = New System.Drawing.Point(14, 19)
        Me.lblQuestion.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblQuestion.Size = New System.Drawing.Size(432, 35)
        Me.lblQuestion.TabIndex = 3
        Me.lblQuestion.Text = "An update for Welnemex 3000 is found, would you like to install it now?"
        '
        'cmdNo
        '
        Me.cmdNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNo.Location = New System.Drawing.Point(338, 57)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Size = New System.Drawing.Size(89, 25)
        Me.cmdNo.TabIndex = 6
        Me.cmdNo.Text = "&No"
        Me.cmdNo.UseVisualStyleBackColor = True
        '
        'cmdYes
        '
        Me.cmdYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdYes.Location = New System.Drawing.Point(229, 57)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Size = New System.Drawing.Size(89, 25)
        Me.cmdYes.TabIndex = 5
        Me.cmdYes.Text = "&Yes"
        Me.cmdYes.UseVisualStyleBackColor = True
        '
        'frmAutoUpdateQuestion
        '
        Me.AcceptButton = Me.cmdYes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdNo
        Me.ClientSize = New System.Drawing.Size(454, 100)
        Me.Controls.Add(Me.cmdNo)
        Me.Controls.Add(Me.cmdYes)
        Me.Controls.Add(Me.lblQuestion)
        Me.Controls.Add(Me.chkDontAsk)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutoUpdateQuestion"
        Me.Text = "Install Update for Welnemex 3000"
        Me.ResumeLayout(False)

    End Sub
 
    Public WithEvents chkDontAsk As System.Windows.Forms.CheckBox
    Public WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents cmdNo As System.Windows.Forms.Button
    Friend WithEvents cmdYes As System.Windows.Forms.Button
End Class
