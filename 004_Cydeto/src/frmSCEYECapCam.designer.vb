<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSCEYECapCam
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSCEYECapCam))
        Me.tmrSnap = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDrop = New System.Windows.Forms.Timer(Me.components)
        Me.sceye = New AxSC_MVCAM1Lib.AxSC_MVCam1()
        Me.btnAcquire = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.sceye, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrSnap
        '
        '
        'tmrDrop
        '
        Me.tmrDrop.Interval = 120000
        '
        'sceye
        '
        Me.sceye.Enabled = True
        Me.sceye.Location = New System.Drawing.Point(33, 26)
        Me.sceye.Name = "sceye"
        Me.sceye.OcxState = CType(resources.GetObject("sceye.OcxState"), System.Windows.Forms.AxHost.State)
        Me.sceye.Size = New System.Drawing.Size(344, 460)
        Me.sceye.TabIndex = 0
        '
        'btnAcquire
        '
        Me.btnAcquire.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAcquire.Location = New System.Drawing.Point(33, 507)
        Me.btnAcquire.Name = "btnAcquire"
        Me.btnAcquire.Size = New System.Drawing.Size(96, 32)
        Me.btnAcquire.TabIndex = 1
        Me.btnAcquire.Text = "&Acquire"
        Me.btnAcquire.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(281, 507)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(96, 32)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSCEYECapCam
        '
        Me.AcceptButton = Me.btnAcquire
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(448, 581)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAcquire)
        Me.Controls.Add(Me.sceye)
        Me.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(6, 4, 6, 4)
        Me.Name = "frmSCEYECapCam"
        Me.Text = "Welnemex 3000"
        CType(Me.sceye, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrSnap As System.Windows.Forms.Timer
    Friend WithEvents tmrDrop As System.Windows.Forms.Timer
    Friend WithEvents sceye As AxSC_MVCAM1Lib.AxSC_MVCam1
    Friend WithEvents btnAcquire As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
