<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReadTheWebMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReadTheWebMain))
        Me.TTS1 = New AxTTSLib.AxTTS()
        Me.InsertMarksOCX = New AxTTSLib.AxInsertMarks()
        CType(Me.TTS1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InsertMarksOCX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TTS1
        '
        Me.TTS1.Enabled = True
        Me.TTS1.Location = New System.Drawing.Point(25, 109)
        Me.TTS1.Name = "TTS1"
        Me.TTS1.OcxState = CType(resources.GetObject("TTS1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TTS1.Size = New System.Drawing.Size(100, 50)
        Me.TTS1.TabIndex = 26
        '
        'InsertMarksOCX
        '
        Me.InsertMarksOCX.Enabled = True
        Me.InsertMarksOCX.Location = New System.Drawing.Point(136, 128)
        Me.InsertMarksOCX.Name = "InsertMarksOCX"
        Me.InsertMarksOCX.OcxState = CType(resources.GetObject("InsertMarksOCX.OcxState"), System.Windows.Forms.AxHost.State)
        Me.InsertMarksOCX.Size = New System.Drawing.Size(100, 50)
        Me.InsertMarksOCX.TabIndex = 20
        '
        'frmReadTheWebMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(0, 0)
        Me.ControlBox = False
        Me.Controls.Add(Me.InsertMarksOCX)
        Me.Controls.Add(Me.TTS1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReadTheWebMain"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Welnemex 3000 Read The Web"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.TTS1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InsertMarksOCX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents InsertMarksOCX As AxTTSLib.AxInsertMarks
    Friend WithEvents TTS1 As AxTTSLib.AxTTS
End Class
