' Shows the splash screen with localized version text and a progress bar that the caller updates
' through Progress. The load handler sets high-contrast colors, the language-specific background,
' and the label parenting before the bar is reset to 0–100.
Option Explicit On

Friend Class frmSplash
    Inherits ModernUI.SplashScreen

    Private Sub LoadDesignerText()
        lblSplash2.Text = GetMsg(1024)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub SetColorByTheme(ByVal labelControl As Label)

        ' Label colors change only in high-contrast mode; otherwise the designer colors stay.
        If SystemInformation.HighContrast Then
            labelControl.BackColor = SystemColors.Window
            labelControl.ForeColor = SystemColors.WindowText
        End If

    End Sub

    Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        SetColorByTheme(lblSplash1)
        SetColorByTheme(lblSplash2)

        lblSplash1.Text = InsertAtWildCard(GetMsg(8183), gVersionString)

        LoadDesignerText()

        ' For Spanish, a different background image is loaded from the form's resources.
        If gTransLanguage.Equals("SPANISH", StringComparison.OrdinalIgnoreCase) Then
            ' set the image
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
            Image1.Image = CType(resources.GetObject("Splash_Bg.Image"), System.Drawing.Image)
        End If

        ' The labels are parented to the image so they are drawn on top of it.
        lblSplash1.Parent = Image1
        lblSplash2.Parent = Image1
        Refresh()

        progressBar.Minimum = 0
        progressBar.Maximum = 100
        progressBar.Value = 0

    End Sub

    ''' <summary>
    ''' Reads and writes the bar's value directly, within the 0–100 range set at load.
    ''' </summary>
    Public Overrides Property Progress As Integer
        Get
            Return progressBar.Value
        End Get
        Set(value As Integer)
            progressBar.Value = value
        End Set
    End Property
End Class
