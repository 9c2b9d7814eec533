<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BibliographyResourceDetailControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me._resourceTypeLabel = New System.Windows.Forms.Label()
        Me._resourceTypeComboBox = New System.Windows.Forms.ComboBox()
        Me._resourceTitleLabel = New System.Windows.Forms.Label()
        Me._resourceTitleTextBox = New System.Windows.Forms.TextBox()
        Me._containerTitleLabel = New System.Windows.Forms.Label()
        Me._containerTitleTextBox = New System.Windows.Forms.TextBox()
        Me._otherContributorsLabel = New System.Windows.Forms.Label()
        Me._otherContributorsTextBox = New System.Windows.Forms.TextBox()
        Me._versionLabel = New System.Windows.Forms.Label()
        Me._versionTextBox = New System.Windows.Forms.TextBox()
        Me._numberLabel = New System.Windows.Forms.Label()
        Me._numberTextBox = New System.Windows.Forms.TextBox()
        Me._publisherNameLabel = New System.Windows.Forms.Label()
        Me._publisherNameTextBox = New System.Windows.Forms.TextBox()
        Me._publisherLocationPanel = New System.Windows.Forms.Panel()
        Me._publisherCityLabel = New System.Windows.Forms.Label()
        Me._publisherCityTextBox = New System.Windows.Forms.TextBox()
        Me._publisherStateLabel = New System.Windows.Forms.Label()
        Me._publisherStateTextBox = New System.Windows.Forms.TextBox()
        Me._locationLabel = New System.Windows.Forms.Label()
        Me._locationTextBox = New System.Windows.Forms.TextBox()
        Me._publicationDateLabel = New System.Windows.Forms.Label()
        Me._publicationDateControl = New Cydeto.ReferenceDateEntryControl()
        Me._lastAccessedDateLabel = New System.Windows.Forms.Label()
        Me._lastAccessedDateControl = New Cydeto.ReferenceDateEntryControl()
        Me._digitalObjectIdentifierLabel = New System.Windows.Forms.Label()
        Me._digitalObjectIdentifierTextBox = New System.Windows.Forms.TextBox()
        Me._publisherLocationPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        '_resourceTypeLabel
        '
        Me._resourceTypeLabel.AutoSize = True
        Me._resourceTypeLabel.Location = New System.Drawing.Point(6, 11)
        Me._resourceTypeLabel.Name = "_resourceTypeLabel"
        Me._resourceTypeLabel.Size = New System.Drawing.Size(72, 13)
        Me._resourceTypeLabel.TabIndex = 0
        Me._resourceTypeLabel.Text = "Source type:"
        '
        '_resourceTypeComboBox
        '
        Me._resourceTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._resourceTypeComboBox.FormattingEnabled = True
        Me._resourceTypeComboBox.Location = New System.Drawing.Point(135, 8)
        Me._resourceTypeComboBox.Name = "_resourceTypeComboBox"
        Me._resourceTypeComboBox.Size = New System.Drawing.Size(200, 21)
        Me._resourceTypeComboBox.TabIndex = 1
        '
        '_resourceTitleLabel
        '
        Me._resourceTitleLabel.AutoSize = True
        Me._resourceTitleLabel.Location = New System.Drawing.Point(6, 38)
        Me._resourceTitleLabel.Name = "_resourceTitleLabel"
        Me._resourceTitleLabel.Size = New System.Drawing.Size(96, 13)
        Me._resourceTitleLabel.TabIndex = 2
        Me._resourceTitleLabel.Text = "Title of source:"
        '
        '_resourceTitleTextBox
        '
        Me._resourceTitleTextBox.Location = New System.Drawing.Point(135, 35)
        Me._resourceTitleTextBox.Name = "_resourceTitleTextBox"
        Me._resourceTitleTextBox.Size = New System.Drawing.Size(510, 20)
        Me._resourceTitleTextBox.TabIndex = 3
        '
        '_containerTitleLabel
        '
        Me._containerTitleLabel.AutoSize = True
        Me._containerTitleLabel.Location = New System.Drawing.Point(6, 65)
        Me._containerTitleLabel.Name = "_containerTitleLabel"
        Me._containerTitleLabel.Size = New System.Drawing.Size(114, 13)
        Me._containerTitleLabel.TabIndex = 4
        Me._containerTitleLabel.Text = "Title of container:"
        '
        '_containerTitleTextBox
        '
        Me._containerTitleTextBox.Location = New System.Drawing.Point(135, 62)
        Me._containerTitleTextBox.Name = "_containerTitleTextBox"
        Me._containerTitleTextBox.Size = New System.Drawing.Size(510, 20)
        Me._containerTitleTextBox.TabIndex = 5
        '
        '_otherContributorsLabel
        '
        Me._otherContributorsLabel.AutoSize = True
        Me._otherContributorsLabel.Location = New System.Drawing.Point(6, 92)
        Me._otherContributorsLabel.Name = "_otherContributorsLabel"
        Me._otherContributorsLabel.Size = New System.Drawing.Size(114, 13)
        Me._otherContributorsLabel.TabIndex = 6
        Me._otherContributorsLabel.Text = "Other contributors:"
        '
        '_otherContributorsTextBox
        '
        Me._otherContributorsTextBox.Location = New System.Drawing.Point(135, 89)
        Me._otherContributorsTextBox.Name = "_otherContributorsTextBox"
        Me._otherContributorsTextBox.Size = New System.Drawing.Size(510, 20)
        Me._otherContributorsTextBox.TabIndex = 7
        '
        '_versionLabel
        '
        Me._versionLabel.AutoSize = True
        Me._versionLabel.Location = New System.Drawing.Point(6, 119)
        Me._versionLabel.Name = "_versionLabel"
        Me._versionLabel.Size = New System.Drawing.Size(48, 13)
        Me._versionLabel.TabIndex = 8
        Me._versionLabel.Text = "Version:"
        '
        '_versionTextBox
        '
        Me._versionTextBox.Location = New System.Drawing.Point(135, 116)
        Me._versionTextBox.Name = "_versionTextBox"
        Me._versionTextBox.Size = New System.Drawing.Size(180, 20)
        Me._versionTextBox.TabIndex = 9
        '
        '_numberLabel
        '
        Me._numberLabel.AutoSize = True
        Me._numberLabel.Location = New System.Drawing.Point(340, 119)
        Me._numberLabel.Name = "_numberLabel"
        Me._numberLabel.Size = New System.Drawing.Size(42, 13)
        Me._numberLabel.TabIndex = 10
        Me._numberLabel.Text = "Number:"
        '
        '_numberTextBox
        '
        Me._numberTextBox.Location = New System.Drawing.Point(420, 116)
        Me._numberTextBox.Name = "_numberTextBox"
        Me._numberTextBox.Size = New System.Drawing.Size(225, 20)
        Me._numberTextBox.TabIndex = 11
        '
        '_publisherNameLabel
        '
        Me._publisherNameLabel.AutoSize = True
        Me._publisherNameLabel.Location = New System.Drawing.Point(6, 146)
        Me._publisherNameLabel.Name = "_publisherNameLabel"
        Me._publisherNameLabel.Size = New System.Drawing.Size(60, 13)
        Me._publisherNameLabel.TabIndex = 12
        Me._publisherNameLabel.Text = "Publisher:"
        '
        '_publisherNameTextBox
        '
        Me._publisherNameTextBox.Location = New System.Drawing.Point(135, 143)
        Me._publisherNameTextBox.Name = "_publisherNameTextBox"
        Me._publisherNameTextBox.Size = New System.Drawing.Size(510, 20)
        Me._publisherNameTextBox.TabIndex = 13
        '
        '_publisherLocationPanel
        '
        Me._publisherLocationPanel.Controls.Add(Me._publisherCityLabel)
        Me._publisherLocationPanel.Controls.Add(Me._publisherCityTextBox)
        Me._publisherLocationPanel.Controls.Add(Me._publisherStateLabel)
        Me._publisherLocationPanel.Controls.Add(Me._publisherStateTextBox)
        Me._publisherLocationPanel.Location = New System.Drawing.Point(0, 167)
        Me._publisherLocationPanel.Name = "_publisherLocationPanel"
        Me._publisherLocationPanel.Size = New System.Drawing.Size(655, 26)
        Me._publisherLocationPanel.TabIndex = 14
        Me._publisherLocationPanel.TabStop = False
        '
        '_publisherCityLabel
        '
        Me._publisherCityLabel.AutoSize = True
        Me._publisherCityLabel.Location = New System.Drawing.Point(6, 6)
        Me._publisherCityLabel.Name = "_publisherCityLabel"
        Me._publisherCityLabel.Size = New System.Drawing.Size(30, 13)
        Me._publisherCityLabel.TabIndex = 0
        Me._publisherCityLabel.Text = "City:"
        '
        '_publisherCityTextBox
        '
        Me._publisherCityTextBox.Location = New System.Drawing.Point(135, 3)
        Me._publisherCityTextBox.Name = "_publisherCityTextBox"
        Me._publisherCityTextBox.Size = New System.Drawing.Size(180, 20)
        Me._publisherCityTextBox.TabIndex = 1
        '
        '_publisherStateLabel
        '
        Me._publisherStateLabel.AutoSize = True
        Me._publisherStateLabel.Location = New System.Drawing.Point(340, 6)
        Me._publisherStateLabel.Name = "_publisherStateLabel"
        Me._publisherStateLabel.Size = New System.Drawing.Size(36, 13)
        Me._publisherStateLabel.TabIndex = 2
        Me._publisherStateLabel.Text = "State:"
        '
        '_publisherStateTextBox
        '
        Me._publisherStateTextBox.Location = New System.Drawing.Point(420, 3)
        Me._publisherStateTextBox.Name = "_publisherStateTextBox"
        Me._publisherStateTextBox.Size = New System.Drawing.Size(225, 20)
        Me._publisherStateTextBox.TabIndex = 3
        '
        '_locationLabel
        '
        Me._locationLabel.AutoSize = True
        Me._locationLabel.Location = New System.Drawing.Point(6, 200)
        Me._locationLabel.Name = "_locationLabel"
        Me._locationLabel.Size = New System.Drawing.Size(54, 13)
        Me._locationLabel.TabIndex = 15
        Me._locationLabel.Text = "Location:"
        '
        '_locationTextBox
        '
        Me._locationTextBox.Location = New System.Drawing.Point(135, 197)
        Me._locationTextBox.Name = "_locationTextBox"
        Me._locationTextBox.Size = New System.Drawing.Size(510, 20)
        Me._locationTextBox.TabIndex = 16
        '
        '_publicationDateLabel
        '
        Me._publicationDateLabel.AutoSize = True
        Me._publicationDateLabel.Location = New System.Drawing.Point(6, 230)
        Me._publicationDateLabel.Name = "_publicationDateLabel"
        Me._publicationDateLabel.Size = New System.Drawing.Size(102, 13)
        Me._publicationDateLabel.TabIndex = 17
        Me._publicationDateLabel.Text = "Publication date:"
        '
        '_publicationDateControl
        '
        Me._publicationDateControl.Location = New System.Drawing.Point(128, 222)
        Me._publicationDateControl.Name = "_publicationDateControl"
        Me._publicationDateControl.Size = New System.Drawing.Size(200, 32)
        Me._publicationDateControl.TabIndex = 18
        '
        '_lastAccessedDateLabel
        '
        Me._lastAccessedDateLabel.AutoSize = True
        Me._lastAccessedDateLabel.Location = New System.Drawing.Point(340, 230)
        Me._lastAccessedDateLabel.Name = "_lastAccessedDateLabel"
        Me._lastAccessedDateLabel.Size = New System.Drawing.Size(84, 13)
        Me._lastAccessedDateLabel.TabIndex = 19
        Me._lastAccessedDateLabel.Text = "Date accessed:"
        '
        '_lastAccessedDateControl
        '
        Me._lastAccessedDateControl.Location = New System.Drawing.Point(413, 222)
        Me._lastAccessedDateControl.Name = "_lastAccessedDateControl"
        Me._lastAccessedDateControl.Size = New System.Drawing.Size(200, 32)
        Me._lastAccessedDateControl.TabIndex = 20
        '
        '_digitalObjectIdentifierLabel
        '
        Me._digitalObjectIdentifierLabel.AutoSize = True
        Me._digitalObjectIdentifierLabel.Location = New System.Drawing.Point(6, 263)
        Me._digitalObjectIdentifierLabel.Name = "_digitalObjectIdentifierLabel"
        Me._digitalObjectIdentifierLabel.Size = New System.Drawing.Size(24, 13)
        Me._digitalObjectIdentifierLabel.TabIndex = 21
        Me._digitalObjectIdentifierLabel.Text = "DOI:"
        '
        '_digitalObjectIdentifierTextBox
        '
        Me._digitalObjectIdentifierTextBox.Location = New System.Drawing.Point(135, 260)
        Me._digitalObjectIdentifierTextBox.Name = "_digitalObjectIdentifierTextBox"
        Me._digitalObjectIdentifierTextBox.Size = New System.Drawing.Size(510, 20)
        Me._digitalObjectIdentifierTextBox.TabIndex = 22
        '
        'BibliographyResourceDetailControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me._digitalObjectIdentifierTextBox)
        Me.Controls.Add(Me._digitalObjectIdentifierLabel)
        Me.Controls.Add(Me._lastAccessedDateControl)
        Me.Controls.Add(Me._lastAccessedDateLabel)
        Me.Controls.Add(Me._publicationDateControl)
        Me.Controls.Add(Me._publicationDateLabel)
        Me.Controls.Add(Me._locationTextBox)
        Me.Controls.Add(Me._locationLabel)
        Me.Controls.Add(Me._publisherLocationPanel)
        Me.Controls.Add(Me._publisherNameTextBox)
        Me.Controls.Add(Me._publisherNameLabel)
        Me.Controls.Add(Me._numberTextBox)
        Me.Controls.Add(Me._numberLabel)
        Me.Controls.Add(Me._versionTextBox)
        Me.Controls.Add(Me._versionLabel)
        Me.Controls.Add(Me._otherContributorsTextBox)
        Me.Controls.Add(Me._otherContributorsLabel)
        Me.Controls.Add(Me._containerTitleTextBox)
        Me.Controls.Add(Me._containerTitleLabel)
        Me.Controls.Add(Me._resourceTitleTextBox)
        Me.Controls.Add(Me._resourceTitleLabel)
        Me.Controls.Add(Me._resourceTypeComboBox)
        Me.Controls.Add(Me._resourceTypeLabel)
        Me.Name = "BibliographyResourceDetailControl"
        Me.Size = New System.Drawing.Size(655, 292)
        Me._publisherLocationPanel.ResumeLayout(False)
        Me._publisherLocationPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents _resourceTypeLabel As System.Windows.Forms.Label
    Friend WithEvents _resourceTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _resourceTitleLabel As System.Windows.Forms.Label
    Friend WithEvents _resourceTitleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _containerTitleLabel As System.Windows.Forms.Label
    Friend WithEvents _containerTitleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _otherContributorsLabel As System.Windows.Forms.Label
    Friend WithEvents _otherContributorsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _versionLabel As System.Windows.Forms.Label
    Friend WithEvents _versionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _numberLabel As System.Windows.Forms.Label
    Friend WithEvents _numberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _publisherNameLabel As System.Windows.Forms.Label
    Friend WithEvents _publisherNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _publisherLocationPanel As System.Windows.Forms.Panel
    Friend WithEvents _publisherCityLabel As System.Windows.Forms.Label
    Friend WithEvents _publisherCityTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _publisherStateLabel As System.Windows.Forms.Label
    Friend WithEvents _publisherStateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _locationLabel As System.Windows.Forms.Label
    Friend WithEvents _locationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _publicationDateLabel As System.Windows.Forms.Label
    Friend WithEvents _publicationDateControl As Cydeto.ReferenceDateEntryControl
    Friend WithEvents _lastAccessedDateLabel As System.Windows.Forms.Label
    Friend WithEvents _lastAccessedDateControl As Cydeto.ReferenceDateEntryControl
    Friend WithEvents _digitalObjectIdentifierLabel As System.Windows.Forms.Label
    Friend WithEvents _digitalObjectIdentifierTextBox As System.Windows.Forms.TextBox
End Class
