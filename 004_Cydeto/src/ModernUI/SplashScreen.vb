Imports System.Windows.Forms

Namespace ModernUI
''' <summary>
''' Base form holding one shared splash instance that the Shared helpers below drive.
''' </summary>
Public MustInherit Class SplashScreen
    Inherits Form

    ''' <summary>
    ''' Stays Nothing until ShowSplashScreen runs. ShowProgress, CloseSplashScreen and GetProgress
    ''' use it unchecked, so they must come after ShowSplashScreen. Only IsVisible copes with
    ''' Nothing.
    ''' </summary>
    Private Shared splashScreenInstance As SplashScreen

    Public MustOverride Property Progress As Integer

    Public Class ModernImplementation
        Inherits SplashScreen

        Public ProgressAndVersionContainer As Panel 'A container for the progress indicator and the version string
        Public ProgressLight1 As Label 'The first light of the progress indicator
        Public ProgressLight2 As Label 'The second light of the progress indicator
        Public ProgressLight3 As Label 'The third light of the progress indicator
        Public ProgressLight4 As Label 'The fourth light of the progress indicator
        Public ProgressLight5 As Label 'The fifth light of the progress indicator
        Public VersionString As Label 'The version string we write to the splash screen

        Public HighContrastProductLabel As Label 'Contains the product name. Only visible in High Contrast mode
        Public HighContrastPleaseWaitLabel As Label 'Contains the please wait message. Only visible in High Contrast mode

        Private progressValue As Integer

        Public Sub New()
            ' Paired with the ResumeLayout at the end, so the docked container and labels are laid
            ' out once, after all of them are added.
            Me.SuspendLayout()
            'This window is created from the background image, so it really should
            'be the same size.
            Me.ClientSize = My.Resources.ModernUI.kloadscreen_background.Size

            Me.BackgroundImageLayout = ImageLayout.Stretch
            FormBorderStyle = FormBorderStyle.FixedSingle
            MinimizeBox = False
            MaximizeBox = False
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            TopMost = True
            ' The light offsets and heights below are pixels at this 6x13 font baseline and are
            ' scaled with it.
            AutoScaleMode = Windows.Forms.AutoScaleMode.Font
            AutoScaleDimensions = New SizeF(6.0!, 13.0!)

            ' In high contrast mode the form gets no background image and shows the two text
            ' labels instead.
            If SystemInformation.HighContrast = False Then
                'Set the background image to be the splash screen
                Me.BackgroundImage = My.Resources.ModernUI.kloadscreen_background
            End If

            'At the bottom of the screen is the progress and the version.  This sub control is 60px tall.
            ProgressAndVersionContainer = New Panel With {.Dock = DockStyle.Bottom, .Height = 60, .BackColor = Color.Transparent}
            ' Holds the lights at Top 0 and the 34px version label docked at its bottom.
            Me.Controls.Add(ProgressAndVersionContainer)

            'Pop in the progress indicator, positioning the lights at 98, 130, 164, 196, and 230
            ProgressLight1 = New Label With {
                .BackgroundImage = My.Resources.ModernUI.load_inactive,
                .BackgroundImageLayout = ImageLayout.Stretch,
                .Size = My.Resources.ModernUI.load_inactive.Size,
                .BackColor = Color.Transparent,
                .Left = 98,
                .Top = 0
            }
            ProgressAndVersionContainer.Controls.Add(ProgressLight1)

            ProgressLight2 = New Label With {
                .BackgroundImage = My.Resources.ModernUI.load_inactive,
                .BackgroundImageLayout = ImageLayout.Stretch,
                .Size = My.Resources.ModernUI.load_inactive.Size,
                .BackColor = Color.Transparent,
                .Left = 130,
                .Top = 0
            }
            ProgressAndVersionContainer.Controls.Add(ProgressLight2)

            ProgressLight3 = New Label With {
                .BackgroundImage = My.Resources.ModernUI.load_inactive,
                .BackgroundImageLayout = ImageLayout.Stretch,
                .Size = My.Resources.ModernUI.load_inactive.Size,
                .BackColor = Color.Transparent,
                .Left = 164,
                .Top = 0
            }
            ProgressAndVersionContainer.Controls.Add(ProgressLight3)

            ProgressLight4 = New Label With {
                .BackgroundImage = My.Resources.ModernUI.load_inactive,
                .BackgroundImageLayout = ImageLayout.Stretch,
                .Size = My.Resources.ModernUI.load_inactive.Size,
                .BackColor = Color.Transparent,
                .Left = 196,
                .Top = 0
            }
            ProgressAndVersionContainer.Controls.Add(ProgressLight4)

            ProgressLight5 = New Label With {
                .BackgroundImage = My.Resources.ModernUI.load_inactive,
                .BackgroundImageLayout = ImageLayout.Stretch,
                .Size = My.Resources.ModernUI.load_inactive.Size,
                .BackColor = Color.Transparent,
                .Left = 230,
                .Top = 0
            }
            ProgressAndVersionContainer.Controls.Add(ProgressLight5)

            VersionString = New Label With {
                .Text = gVersionString,
                .Dock = DockStyle.Bottom,
                .Height = 34,
                .TextAlign = ContentAlignment.TopCenter,
                .Font = New Drawing.Font("Verdana", 10.0!),
                .BackColor = Color.Transparent,
                .ForeColor = Color.LightGray
            }
            ' gVersionString is read once here, so it must be set before the splash is built.
            ProgressAndVersionContainer.Controls.Add(VersionString)

            'High Contrast Mode strings
            HighContrastProductLabel = New Label With {
                .Text = LocaleModule.GetMsg(5519),
                .Dock = DockStyle.Top,
                .Height = 50,
                .Font = New Drawing.Font("Verdana", 20.0!),
                .TextAlign = ContentAlignment.BottomCenter,
                .Visible = SystemInformation.HighContrast
            }
            ' Visibility follows the high contrast setting only when the form is built. A later
            ' mode change does not update it.
            Me.Controls.Add(HighContrastProductLabel)

            HighContrastPleaseWaitLabel = New Label With {
                .Text = LocaleModule.GetMsg(1024),
                .Dock = DockStyle.Top,
                .Height = 50,
                .Font = New Drawing.Font("Verdana", 15.0!),
                .TextAlign = ContentAlignment.BottomCenter,
                .Visible = SystemInformation.HighContrast
            }
            Me.Controls.Add(HighContrastPleaseWaitLabel)

            'Ensure the correct docking order
            Me.EnsureDockingOrder(HighContrastProductLabel, HighContrastPleaseWaitLabel)


            'We make sure Windows computes the position and size of all nested
            'elements.
            Me.ResumeLayout()

        End Sub

        ''' <summary>
        ''' Each light turns on at a 20 step. For example, 55 lights the first two, 99 lights four,
        ''' and only 100 or more lights all five. A value set here directly is stored without
        ''' clamping.
        ''' </summary>
        Public Overrides Property Progress As Integer
            Set(value As Integer)
                'Update our progress meter
                progressValue = value
                ProgressLight1.BackgroundImage = If(progressValue >= 20, My.Resources.ModernUI.load_active, My.Resources.ModernUI.load_inactive)
                ProgressLight2.BackgroundImage = If(progressValue >= 40, My.Resources.ModernUI.load_active, My.Resources.ModernUI.load_inactive)
                ProgressLight3.BackgroundImage = If(progressValue >= 60, My.Resources.ModernUI.load_active, My.Resources.ModernUI.load_inactive)
                ProgressLight4.BackgroundImage = If(progressValue >= 80, My.Resources.ModernUI.load_active, My.Resources.ModernUI.load_inactive)
                ProgressLight5.BackgroundImage = If(progressValue >= 100, My.Resources.ModernUI.load_active, My.Resources.ModernUI.load_inactive)

            End Set
            Get
                Return progressValue
            End Get
        End Property

    End Class

    Public Shared Sub ShowSplashScreen()
        ' Replaces the shared reference. A splash shown earlier is not closed here.
        splashScreenInstance = New ModernImplementation
        splashScreenInstance.Show()
    End Sub

    Public Shared Sub ShowProgress(percentage As Integer)
        ' Clamps the value to 0..100. For example, 130 becomes 100 with all lights on, and -5
        ' becomes 0 with all lights off.
        percentage = Math.Max(0, percentage)
        percentage = Math.Min(100, percentage)
        splashScreenInstance.Progress = percentage
    End Sub

    Public Shared Sub CloseSplashScreen()
        ' The field still refers to the closed form, so IsVisible reports False afterwards.
        splashScreenInstance.Close()
    End Sub

    Public Shared Function IsVisible() As Boolean
        Return splashScreenInstance IsNot Nothing AndAlso splashScreenInstance.Visible
    End Function

    Public Shared Function GetProgress() As Integer
        Return splashScreenInstance.Progress
    End Function

End Class
End Namespace
