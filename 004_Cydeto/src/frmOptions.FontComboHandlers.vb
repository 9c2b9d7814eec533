' Handles the options form's auto-spell checkbox and its font, font-size and magnifier-font combo
' boxes. Each change handler exits early while DefaultingValues is set, then sets the tab's and
' setting's changed flags, stores the pending value in a temp field, speaks it through
' OptSpeakButton and refreshes the preview. Enter handlers only speak the current value when focus
' arrives.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Cydeto.PublicClass
Imports Cydeto.PublicModule
Imports Cydeto.LocaleModule
Imports KUtils.ProduceUtils
Imports KUtils.RegistryAccess
Imports KUtils.Utilities
Imports KUtils.ErrHand
Imports K3LocalReadTheWebHost
Imports Cydeto.PrintingModule
Imports KUtils.SpeechManagement
Imports Newtonsoft.Json.Linq
Imports KUtils.Located

Partial Friend Class frmOptions
	Inherits System.Windows.Forms.Form
	
    Private Sub chkAutoSpell_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAutoSpell.CheckStateChanged

        Dim locString As String

        ' While DefaultingValues is set, changes made by code leave the changed flag unset and
        ' nothing is spoken.
        If DefaultingValues Then Exit Sub

        ' CheckState is used as a Boolean here, so Unchecked is false and both Checked and
        ' Indeterminate take the first branch.
        If chkAutoSpell.CheckState Then
            locString = GetMsg(7415) & " " & GetMsg(1031)
            OptSpeakButton(locString)
        Else
            locString = GetMsg(7415) & " " & GetMsg(1032)
            OptSpeakButton(locString)
        End If
        SpellCheckTabChanged = True
    End Sub

    Private Sub chkAutoSpell_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoSpell.Enter

        Dim msg As String

        ' Unlike the change handler, this has no DefaultingValues guard and sets no flag; it only
        ' announces.
        If chkAutoSpell.CheckState Then
            msg = GetMsg(7415) & " " & GetMsg(1031)
            OptSpeakButton(msg)
        Else
            msg = GetMsg(7415) & " " & GetMsg(1032)
            OptSpeakButton(msg)
        End If

    End Sub

    Private Sub comboFont_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboFont.SelectedIndexChanged

        If DefaultingValues Then Exit Sub
        TextTabChanged = True
        TextFontChanged = True
        ' Enter speaks tempFont rather than the combo text, so it repeats the last selection
        ' recorded here.
        tempFont = comboFont.Text
        OptSpeakButton(GetMsg(7436) & tempFont)
        UpdatePreviewFonts()

    End Sub

    Private Sub comboFont_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboFont.Enter
        OptSpeakButton(GetMsg(7435) & " " & tempFont)
    End Sub

    Private Sub comboFontSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboFontSize.SelectedIndexChanged
        Dim hardCodeString As String

        ' If CShort fails on text such as "abc" or "40000", control jumps to ErrHandler and the
        ' sub ends; the flags set above stay set, but tempFontSize, speech and preview are left
        ' unchanged.
        On Error GoTo ErrHandler

        If DefaultingValues Then Exit Sub
        TextTabChanged = True
        TextFontSizeChanged = True
        If comboFontSize.Text <> "" Then
            tempFontSize = CShort(comboFontSize.Text)
            hardCodeString = GetMsg(7422) & CStr(tempFontSize)
            OptSpeakButton(hardCodeString)
            UpdatePreviewFonts()
        End If

ErrHandler:
    End Sub

    Private Sub comboFontSize_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboFontSize.Enter
        ' Speaks tempFontSize, which is the last size that parsed successfully.
        OptSpeakButton(GetMsg(9119) & " " & CStr(tempFontSize))
    End Sub

    Private Sub comboMagFont_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboMagFont.SelectedIndexChanged

        If DefaultingValues Then Exit Sub
        MagnifierTabChanged = True
        MagFontChanged = True
        tempMagFont = comboMagFont.Text
        OptSpeakButton(GetMsg(7429) & comboMagFont.Text)
        UpdateMagDisplay()

    End Sub

    Private Sub comboMagFont_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboMagFont.Enter
        OptSpeakButton(GetMsg(7428) & " " & comboMagFont.Text)
    End Sub

End Class
