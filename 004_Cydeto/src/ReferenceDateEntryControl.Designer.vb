<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ReferenceDateEntryControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me._edit1MaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me._edit2MaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me._edit3MaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me._yearMaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me._yearStartSpanMaskedTextBox = New System.Windows.Forms.MaskedTextBox()
        Me._edit1Label = New System.Windows.Forms.Label()
        Me._edit2Label = New System.Windows.Forms.Label()
        Me._edit3Label = New System.Windows.Forms.Label()
        Me._entryFormatComboBox = New System.Windows.Forms.ComboBox()
        Me._errorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me._toolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me._errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_edit1MaskedTextBox
        '
        Me._edit1MaskedTextBox.Location = New System.Drawing.Point(7, 5)
        Me._edit1MaskedTextBox.Mask = "00"
        Me._edit1MaskedTextBox.Name = "_edit1MaskedTextBox"
        Me._edit1MaskedTextBox.PromptChar = Global.Microsoft.VisualBasic.ChrW(77)
        Me._edit1MaskedTextBox.Size = New System.Drawing.Size(24, 20)
        Me._edit1MaskedTextBox.TabIndex = 0
        Me._edit1MaskedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_edit2MaskedTextBox
        '
        Me._edit2MaskedTextBox.Location = New System.Drawing.Point(43, 5)
        Me._edit2MaskedTextBox.Mask = "00"
        Me._edit2MaskedTextBox.Name = "_edit2MaskedTextBox"
        Me._edit2MaskedTextBox.PromptChar = Global.Microsoft.VisualBasic.ChrW(68)
        Me._edit2MaskedTextBox.Size = New System.Drawing.Size(24, 20)
        Me._edit2MaskedTextBox.TabIndex = 1
        Me._edit2MaskedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_edit3MaskedTextBox
        '
        Me._edit3MaskedTextBox.Location = New System.Drawing.Point(63, 5)
        Me._edit3MaskedTextBox.Mask = "00"
        Me._edit3MaskedTextBox.Name = "_edit3MaskedTextBox"
        Me._edit3MaskedTextBox.PromptChar = Global.Microsoft.VisualBasic.ChrW(68)
        Me._edit3MaskedTextBox.Size = New System.Drawing.Size(24, 20)
        Me._edit3MaskedTextBox.TabIndex = 1
        Me._edit3MaskedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_yearMaskedTextBox
        '
        Me._yearMaskedTextBox.Location = New System.Drawing.Point(81, 5)
        Me._yearMaskedTextBox.Mask = "0000"
        Me._yearMaskedTextBox.Name = "_yearTwoMaskedTextBox"
        Me._yearMaskedTextBox.PromptChar = Global.Microsoft.VisualBasic.ChrW(89)
        Me._yearMaskedTextBox.Size = New System.Drawing.Size(35, 20)
        Me._yearMaskedTextBox.TabIndex = 2
        Me._yearMaskedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_yearStartSpanMaskedTextBox
        '
        Me._yearStartSpanMaskedTextBox.Location = New System.Drawing.Point(7, 5)
        Me._yearStartSpanMaskedTextBox.Mask = "0000"
        Me._yearStartSpanMaskedTextBox.Name = "_yearOneMaskedTextBox"
        Me._yearStartSpanMaskedTextBox.PromptChar = Global.Microsoft.VisualBasic.ChrW(89)
        Me._yearStartSpanMaskedTextBox.Size = New System.Drawing.Size(35, 20)
        Me._yearStartSpanMaskedTextBox.TabIndex = 0
        Me._yearStartSpanMaskedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        '_edit1Label
        '
        Me._edit1Label.AutoSize = True
        Me._edit1Label.Location = New System.Drawing.Point(31, 8)
        Me._edit1Label.Name = "_edit1Label"
        Me._edit1Label.Size = New System.Drawing.Size(12, 13)
        Me._edit1Label.TabIndex = 3
        Me._edit1Label.Text = "/"
        Me._edit1Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_edit2Label
        '
        Me._edit2Label.AutoSize = True
        Me._edit2Label.Location = New System.Drawing.Point(68, 8)
        Me._edit2Label.Name = "_edit2Label"
        Me._edit2Label.Size = New System.Drawing.Size(12, 13)
        Me._edit2Label.TabIndex = 4
        Me._edit2Label.Text = "/"
        Me._edit2Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_edit3Label
        '
        Me._edit3Label.AutoSize = True
        Me._edit3Label.Location = New System.Drawing.Point(78, 8)
        Me._edit3Label.Name = "_edit3Label"
        Me._edit3Label.Size = New System.Drawing.Size(12, 13)
        Me._edit3Label.TabIndex = 4
        Me._edit3Label.Text = "|"
        Me._edit3Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        '_entryFormatComboBox
        '
        Me._entryFormatComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._entryFormatComboBox.DropDownWidth = 100
        Me._entryFormatComboBox.FormattingEnabled = True
        Me._entryFormatComboBox.Location = New System.Drawing.Point(119, 5)
        Me._entryFormatComboBox.Name = "_entryFormatComboBox"
        Me._entryFormatComboBox.Size = New System.Drawing.Size(20, 20)
        Me._entryFormatComboBox.TabIndex = 3
        '
        '_errorProvider
        '
        Me._errorProvider.ContainerControl = Me
        '
        'ReferenceDateEntryControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me._yearStartSpanMaskedTextBox)
        Me.Controls.Add(Me._entryFormatComboBox)
        Me.Controls.Add(Me._yearMaskedTextBox)
        Me.Controls.Add(Me._edit2MaskedTextBox)
        Me.Controls.Add(Me._edit3MaskedTextBox)
        Me.Controls.Add(Me._edit1MaskedTextBox)
        Me.Controls.Add(Me._edit1Label)
        Me.Controls.Add(Me._edit2Label)
        Me.Controls.Add(Me._edit3Label)
        Me.Name = "ReferenceDateEntryControl"
        Me.Size = New System.Drawing.Size(175, 32)
        CType(Me._errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents _edit1MaskedTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents _edit2MaskedTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents _edit3MaskedTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents _yearMaskedTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents _edit1Label As System.Windows.Forms.Label
    Friend WithEvents _edit2Label As System.Windows.Forms.Label
    Friend WithEvents _edit3Label As System.Windows.Forms.Label
    Friend WithEvents _entryFormatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _errorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents _toolTip As System.Windows.Forms.ToolTip
    Friend WithEvents _yearStartSpanMaskedTextBox As MaskedTextBox
End Class
