<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Friend Class frmStartUpControls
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
    Public WithEvents pctFontListDutch As System.Windows.Forms.PictureBox
    Public WithEvents pctFontListFrench As System.Windows.Forms.PictureBox
    Public WithEvents pctFontList As System.Windows.Forms.PictureBox
    Public WithEvents Dictionary As AxDICTIONARYLib.AxDictCtrl
    Public WithEvents AccessibleDialog As AxACCESSIBLEDIALOGSLib.AxAccessibleDialogCtrl
    Public WithEvents Omni3000AppBar1 As AxOMNI3000APPBARLib.AxOmni3000AppBar
    Public WithEvents lexControl As AxLEXICALINTERFACELib.AxLexicalInterface
    Public WithEvents KeyCap As AxKEYCAPTURELib.AxKeyCapture
    Public WithEvents ocrControl As AxOCRINTERFACELib.AxOCRInterface
    Public WithEvents volVolume As AxVOLUMECONTROLLib.AxVolumeControl
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStartUpControls))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pctFontListDutch = New System.Windows.Forms.PictureBox()
        Me.pctFontListFrench = New System.Windows.Forms.PictureBox()
        Me.pctFontList = New System.Windows.Forms.PictureBox()
        Me.Dictionary = New AxDICTIONARYLib.AxDictCtrl()
        Me.AccessibleDialog = New AxACCESSIBLEDIALOGSLib.AxAccessibleDialogCtrl()
        Me.Omni3000AppBar1 = New AxOMNI3000APPBARLib.AxOmni3000AppBar()
        Me.lexControl = New AxLEXICALINTERFACELib.AxLexicalInterface()
        Me.KeyCap = New AxKEYCAPTURELib.AxKeyCapture()
        Me.ocrControl = New AxOCRINTERFACELib.AxOCRInterface()
        Me.volVolume = New AxVOLUMECONTROLLib.AxVolumeControl()
        Me.pctFontListGerman = New System.Windows.Forms.PictureBox()
        CType(Me.pctFontListDutch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctFontListFrench, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctFontList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dictionary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AccessibleDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Omni3000AppBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lexControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KeyCap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocrControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.volVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctFontListGerman, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pctFontListDutch
        '
        Me.pctFontListDutch.BackColor = System.Drawing.SystemColors.Control
        Me.pctFontListDutch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctFontListDutch.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctFontListDutch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctFontListDutch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctFontListDutch.Image = CType(resources.GetObject("pctFontListDutch.Image"), System.Drawing.Image)
        Me.pctFontListDutch.Location = New System.Drawing.Point(16, 176)
        Me.pctFontListDutch.Name = "pctFontListDutch"
        Me.pctFontListDutch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctFontListDutch.Size = New System.Drawing.Size(161, 33)
        Me.pctFontListDutch.TabIndex = 2
        Me.pctFontListDutch.TabStop = False
        Me.pctFontListDutch.Visible = False
        '
        'pctFontListFrench
        '
        Me.pctFontListFrench.BackColor = System.Drawing.SystemColors.Control
        Me.pctFontListFrench.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctFontListFrench.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctFontListFrench.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctFontListFrench.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctFontListFrench.Image = CType(resources.GetObject("pctFontListFrench.Image"), System.Drawing.Image)
        Me.pctFontListFrench.Location = New System.Drawing.Point(16, 128)
        Me.pctFontListFrench.Name = "pctFontListFrench"
        Me.pctFontListFrench.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctFontListFrench.Size = New System.Drawing.Size(161, 33)
        Me.pctFontListFrench.TabIndex = 1
        Me.pctFontListFrench.TabStop = False
        Me.pctFontListFrench.Visible = False
        '
        'pctFontList
        '
        Me.pctFontList.BackColor = System.Drawing.SystemColors.Control
        Me.pctFontList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctFontList.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctFontList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctFontList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctFontList.Image = CType(resources.GetObject("pctFontList.Image"), System.Drawing.Image)
        Me.pctFontList.Location = New System.Drawing.Point(16, 80)
        Me.pctFontList.Name = "pctFontList"
        Me.pctFontList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctFontList.Size = New System.Drawing.Size(161, 33)
        Me.pctFontList.TabIndex = 0
        Me.pctFontList.TabStop = False
        Me.pctFontList.Visible = False
        '
        'Dictionary
        '
        Me.Dictionary.Enabled = True
        Me.Dictionary.Location = New System.Drawing.Point(72, 40)
        Me.Dictionary.Name = "Dictionary"
        Me.Dictionary.OcxState = CType(resources.GetObject("Dictionary.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Dictionary.Size = New System.Drawing.Size(17, 25)
        Me.Dictionary.TabIndex = 3
        '
        'AccessibleDialog
        '
        Me.AccessibleDialog.Enabled = True
        Me.AccessibleDialog.Location = New System.Drawing.Point(168, 40)
        Me.AccessibleDialog.Name = "AccessibleDialog"
        Me.AccessibleDialog.OcxState = CType(resources.GetObject("AccessibleDialog.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AccessibleDialog.Size = New System.Drawing.Size(25, 25)
        Me.AccessibleDialog.TabIndex = 4
        '
        'Omni3000AppBar1
        '
        Me.Omni3000AppBar1.Enabled = True
        Me.Omni3000AppBar1.Location = New System.Drawing.Point(168, 8)
        Me.Omni3000AppBar1.Name = "Omni3000AppBar1"
        Me.Omni3000AppBar1.OcxState = CType(resources.GetObject("Omni3000AppBar1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Omni3000AppBar1.Size = New System.Drawing.Size(25, 25)
        Me.Omni3000AppBar1.TabIndex = 5
        '
        'lexControl
        '
        Me.lexControl.Enabled = True
        Me.lexControl.Location = New System.Drawing.Point(104, 40)
        Me.lexControl.Name = "lexControl"
        Me.lexControl.OcxState = CType(resources.GetObject("lexControl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.lexControl.Size = New System.Drawing.Size(25, 25)
        Me.lexControl.TabIndex = 6
        '
        'KeyCap
        '
        Me.KeyCap.Enabled = True
        Me.KeyCap.Location = New System.Drawing.Point(40, 40)
        Me.KeyCap.Name = "KeyCap"
        Me.KeyCap.OcxState = CType(resources.GetObject("KeyCap.OcxState"), System.Windows.Forms.AxHost.State)
        Me.KeyCap.Size = New System.Drawing.Size(25, 25)
        Me.KeyCap.TabIndex = 7
        '
        'ocrControl
        '
        Me.ocrControl.Enabled = True
        Me.ocrControl.Location = New System.Drawing.Point(136, 8)
        Me.ocrControl.Name = "ocrControl"
        Me.ocrControl.OcxState = CType(resources.GetObject("ocrControl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ocrControl.Size = New System.Drawing.Size(25, 25)
        Me.ocrControl.TabIndex = 8
        '
        'volVolume
        '
        Me.volVolume.Enabled = True
        Me.volVolume.Location = New System.Drawing.Point(72, 8)
        Me.volVolume.Name = "volVolume"
        Me.volVolume.OcxState = CType(resources.GetObject("volVolume.OcxState"), System.Windows.Forms.AxHost.State)
        Me.volVolume.Size = New System.Drawing.Size(25, 25)
        Me.volVolume.TabIndex = 10
        '
        'pctFontListGerman
        '
        Me.pctFontListGerman.BackColor = System.Drawing.SystemColors.Control
        Me.pctFontListGerman.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctFontListGerman.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctFontListGerman.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctFontListGerman.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctFontListGerman.Image = CType(resources.GetObject("pctFontListGerman.Image"), System.Drawing.Image)
        Me.pctFontListGerman.Location = New System.Drawing.Point(16, 227)
        Me.pctFontListGerman.Name = "pctFontListGerman"
        Me.pctFontListGerman.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctFontListGerman.Size = New System.Drawing.Size(161, 33)
        Me.pctFontListGerman.TabIndex = 11
        Me.pctFontListGerman.TabStop = False
        Me.pctFontListGerman.Visible = False
        '
        'frmStartUpControls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(202, 272)
        Me.ControlBox = False
        Me.Controls.Add(Me.pctFontListGerman)
        Me.Controls.Add(Me.pctFontListDutch)
        Me.Controls.Add(Me.pctFontListFrench)
        Me.Controls.Add(Me.pctFontList)
        Me.Controls.Add(Me.Dictionary)
        Me.Controls.Add(Me.AccessibleDialog)
        Me.Controls.Add(Me.Omni3000AppBar1)
        Me.Controls.Add(Me.lexControl)
        Me.Controls.Add(Me.KeyCap)
        Me.Controls.Add(Me.ocrControl)
        Me.Controls.Add(Me.volVolume)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStartUpControls"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        CType(Me.pctFontListDutch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctFontListFrench, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctFontList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dictionary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AccessibleDialog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Omni3000AppBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lexControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KeyCap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocrControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.volVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctFontListGerman, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents pctFontListGerman As PictureBox
#End Region
End Class
