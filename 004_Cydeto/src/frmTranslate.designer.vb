<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTranslate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTranslate))
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.comboFrom = New System.Windows.Forms.ComboBox()
        Me.comboTo = New System.Windows.Forms.ComboBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.cmdTranslate = New System.Windows.Forms.Button()
        Me.worker = New System.ComponentModel.BackgroundWorker()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.cmdDone = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdRead = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFrom
        '
        Me.lblFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFrom.Location = New System.Drawing.Point(21, 22)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFrom.Size = New System.Drawing.Size(58, 28)
        Me.lblFrom.TabIndex = 0
        Me.lblFrom.Text = "&From:"
        '
        'comboFrom
        '
        Me.comboFrom.BackColor = System.Drawing.SystemColors.Window
        Me.comboFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboFrom.Location = New System.Drawing.Point(75, 22)
        Me.comboFrom.Name = "comboFrom"
        Me.comboFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboFrom.Size = New System.Drawing.Size(226, 22)
        Me.comboFrom.TabIndex = 1
        '
        'comboTo
        '
        Me.comboTo.BackColor = System.Drawing.SystemColors.Window
        Me.comboTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboTo.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comboTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboTo.Location = New System.Drawing.Point(398, 22)
        Me.comboTo.Name = "comboTo"
        Me.comboTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboTo.Size = New System.Drawing.Size(226, 21)
        Me.comboTo.TabIndex = 4
        '
        'lblTo
        '
        Me.lblTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTo.Location = New System.Drawing.Point(344, 22)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTo.Size = New System.Drawing.Size(58, 28)
        Me.lblTo.TabIndex = 3
        Me.lblTo.Text = "&To:"
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrom.Location = New System.Drawing.Point(24, 67)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Multiline = True
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrom.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFrom.Size = New System.Drawing.Size(302, 245)
        Me.txtFrom.TabIndex = 2
        Me.txtFrom.Text = vbNewLine
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(347, 67)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Multiline = True
        Me.txtTo.Name = "txtTo"
        Me.txtTo.ReadOnly = True
        Me.txtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTo.Size = New System.Drawing.Size(302, 245)
        Me.txtTo.TabIndex = 6
        Me.txtTo.Text = vbNewLine
        '
        'cmdTranslate
        '
        Me.cmdTranslate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTranslate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTranslate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTranslate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTranslate.Location = New System.Drawing.Point(668, 22)
        Me.cmdTranslate.Name = "cmdTranslate"
        Me.cmdTranslate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTranslate.Size = New System.Drawing.Size(113, 29)
        Me.cmdTranslate.TabIndex = 5
        Me.cmdTranslate.Text = "T&ranslate"
        Me.cmdTranslate.UseVisualStyleBackColor = True
        '
        'worker
        '
        Me.worker.WorkerSupportsCancellation = True
        '
        'cmdOpen
        '
        Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpen.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpen.Location = New System.Drawing.Point(668, 67)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpen.Size = New System.Drawing.Size(113, 44)
        Me.cmdOpen.TabIndex = 7
        Me.cmdOpen.Text = "&Open as a Document"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'cmdDone
        '
        Me.cmdDone.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDone.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDone.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdDone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDone.Location = New System.Drawing.Point(668, 283)
        Me.cmdDone.Name = "cmdDone"
        Me.cmdDone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDone.Size = New System.Drawing.Size(113, 29)
        Me.cmdDone.TabIndex = 10
        Me.cmdDone.Text = "&Done"
        Me.cmdDone.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(668, 227)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(113, 29)
        Me.cmdHelp.TabIndex = 9
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdRead
        '
        Me.cmdRead.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRead.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRead.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRead.Location = New System.Drawing.Point(668, 139)
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRead.Size = New System.Drawing.Size(113, 29)
        Me.cmdRead.TabIndex = 8
        Me.cmdRead.Text = "R&ead"
        Me.cmdRead.UseVisualStyleBackColor = True
        '
        'frmTranslate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdDone
        Me.ClientSize = New System.Drawing.Size(809, 338)
        Me.Controls.Add(Me.cmdRead)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdDone)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdTranslate)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.txtFrom)
        Me.Controls.Add(Me.comboTo)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.comboFrom)
        Me.Controls.Add(Me.lblFrom)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTranslate"
        Me.Text = "Online Translation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lblFrom As System.Windows.Forms.Label
    Public WithEvents comboFrom As System.Windows.Forms.ComboBox
    Public WithEvents comboTo As System.Windows.Forms.ComboBox
    Public WithEvents lblTo As System.Windows.Forms.Label
    Public WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents txtTo As System.Windows.Forms.TextBox
    Public WithEvents cmdTranslate As System.Windows.Forms.Button
    Friend WithEvents worker As System.ComponentModel.BackgroundWorker
    Public WithEvents cmdOpen As System.Windows.Forms.Button
    Public WithEvents cmdDone As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdRead As System.Windows.Forms.Button
End Class
