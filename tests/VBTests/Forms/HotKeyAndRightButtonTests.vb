Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports Cydeto
Imports Cydeto.ModernUI

Namespace Forms

    ''' <summary>
    ''' Options > Key Mapping and Tools > Customize > Right Mouse Button as the main window applies
    ''' them: a configured key reaches the menu item or key capture that does its feature, and the
    ''' right-button menu shows the items the customise list turns on.
    ''' </summary>
    <Collection("WinForms")>
    Public Class HotKeyAndRightButtonTests

        Private Shared Function PressKey(form As MainForm, key As Keys) As Boolean
            Dim msg = Message.Create(form.Handle, &H100, New IntPtr(key And Keys.KeyCode), IntPtr.Zero)
            Dim processCmdKey = GetType(MainForm).GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance)
            Return CBool(processCmdKey.Invoke(form, New Object() {msg, key}))
        End Function

        ''' <summary>A key set for a feature with a menu item runs that item, and only the key now set.</summary>
        <Fact>
        Public Sub ConfiguredKeyRunsItsMenuItemAndKeyCaptureFeaturesAreRegistered()
            ProgramState.Started()
            Dim savedParent = varModule.gMDIParent
            Dim savedCapture = modHotKeyConfiguration.KeyCaptureControl
            Try
                Using form As New MainForm()
                    varModule.gMDIParent = form
                    ' the program's own key capture once it has started (its ids are mapped already)
                    If savedCapture Is Nothing Then modHotKeyConfiguration.KeyCaptureControl = New AxKEYCAPTURELib.AxKeyCapture()
                    Dim clicks = 0
                    AddHandler form.MenuBar.Read.ReadUnit.Sentence.Click, Sub() clicks += 1

                    modHotKeyConfiguration.UpdateHotKeyConfiguration(ButtonFeature.SetSentence, Keys.F7, True, False, True)
                    Xunit.Assert.Equal(Keys.Control Or Keys.Shift Or Keys.F7, form.MenuBar.Read.ReadUnit.Sentence.ShortcutKeys)
                    Xunit.Assert.True(PressKey(form, Keys.Control Or Keys.Shift Or Keys.F7))
                    Xunit.Assert.Equal(1, clicks)

                    modHotKeyConfiguration.UpdateHotKeyConfiguration(ButtonFeature.SetSentence, Keys.F7, False, True, False)
                    Xunit.Assert.False(PressKey(form, Keys.Control Or Keys.Shift Or Keys.F7))
                    Xunit.Assert.True(PressKey(form, Keys.Alt Or Keys.F7))
                    Xunit.Assert.Equal(2, clicks)

                    ' Features with no menu item of their own go to the key capture control.
                    modHotKeyConfiguration.UpdateHotKeyConfiguration(ButtonFeature.ShowFindBar, Keys.F3, True, False, False)
                    Dim id = modHotKeyConfiguration.GetHotKeySettingForFeature(ButtonFeature.ShowFindBar).KeyCapId
                    Xunit.Assert.True(id > 0)
                    Xunit.Assert.Equal(ButtonFeature.ShowFindBar, modHotKeyConfiguration.GetButtonFeatureForKeyCapId(id))
                End Using
            Finally
                modHotKeyConfiguration.KeyCaptureControl = savedCapture
                varModule.gMDIParent = savedParent
            End Try
        End Sub

        ''' <summary>The focus-group key works with no control active in the main window (it threw before).</summary>
        <Fact>
        Public Sub FocusGroupKeyWorksWithNoActiveControl()
            ProgramState.Started()
            Using form As New MainForm()
                Xunit.Assert.Null(form.ActiveControl)
                form.ChangeFocusGroup()
            End Using
        End Sub

        ''' <summary>RMBVisible is read with the customise list's meanings: 6 Look Up Word, 7 Synonyms, 52 Bookmarks.</summary>
        <Fact>
        Public Sub RightButtonMenuShowsWhatTheCustomiseListTurnsOn()
            ProgramState.Started()
            Dim savedParent = varModule.gMDIParent
            Dim savedVisible = CType(varModule.RMBVisible.Clone(), Boolean())
            Dim savedAutoSpell = autoSpell.gAutoSpell
            Dim savedPrevent = varModule.bPreventGUIUpdates
            Try
                Using form As New MainForm(), doc As New frmChildDoc()
                    varModule.gMDIParent = form
                    varModule.bPreventGUIUpdates = False
                    autoSpell.gAutoSpell = False
                    varModule.bRMBEnabled = True
                    varModule.gReadingEnabled = True
                    doc.Tag = 1
                    doc.TextBox = doc.TextBox1
                    doc.TextBox1.Text = "Right click here."
                    captureModule.Document = New frmChildDoc(1) {}
                    captureModule.Document(1) = doc
                    fileModule.nDisabledChildTag = 1
                    For i = 0 To UBound(varModule.RMBVisible)
                        varModule.RMBVisible(i) = varModule.RMBIsDefault(CShort(i))
                    Next
                    varModule.RMBVisible(6) = False
                    varModule.RMBVisible(7) = True

                    viewerModule.RightButtonPopUp()
                    modContextMenus.cmsGeneral.Close()

                    Xunit.Assert.False(modContextMenus.mnuGetDefinitionPopUp.Available)
                    Xunit.Assert.True(modContextMenus.mnuGetSynonymsPopup.Available)
                    Xunit.Assert.False(modContextMenus.mnuGetSyllablesPopup.Available)
                    Xunit.Assert.True(modContextMenus.mnuRMBBookMarks.Available)
                End Using
            Finally
                fileModule.nDisabledChildTag = 0
                captureModule.Document = Nothing
                varModule.RMBVisible = savedVisible
                autoSpell.gAutoSpell = savedAutoSpell
                varModule.bPreventGUIUpdates = savedPrevent
                varModule.gMDIParent = savedParent
            End Try
        End Sub

        ''' <summary>The right-button menu holds its Cut, Copy and Paste; the bubble-note strip has items of its own.</summary>
        <Fact>
        Public Sub RightButtonMenuHoldsCutCopyAndPaste()
            ProgramState.Started()
            If modContextMenus.cmsGeneral Is Nothing Then modContextMenus.InitializeContextMenus()
            For Each item In {modContextMenus.mnuCutPopup, modContextMenus.mnuCopyPopup, modContextMenus.mnuPastePopup}
                Xunit.Assert.Same(modContextMenus.cmsGeneral, item.Owner)
            Next
        End Sub

        ''' <summary>OK in the customise list keeps a first item (Cut) that was turned off turned off.</summary>
        <Fact>
        Public Sub CustomiseListOKKeepsTheFirstItemOff()
            ProgramState.Started()
            Dim savedVisible = CType(varModule.RMBVisible.Clone(), Boolean())
            Try
                For i = 0 To UBound(varModule.RMBVisible)
                    varModule.RMBVisible(i) = varModule.RMBIsDefault(CShort(i))
                Next
                varModule.RMBVisible(0) = False
                Using dlg As New frmRMBCustomize()
                    dlg.Show()
                    dlg.cmdOK.PerformClick()
                End Using
                Xunit.Assert.False(varModule.RMBVisible(0))
            Finally
                varModule.RMBVisible = savedVisible
            End Try
        End Sub
    End Class

End Namespace
