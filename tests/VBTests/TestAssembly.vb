' WinForms controls and their event pumps share the message loop: the tests run one after another.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: VBTests.TestRunDialogs>

''' <summary>
''' Nobody can answer a message box or folder dialog in a test run: with WELNEMEX_TEST_DIALOGS set, as tools/test.sh
''' sets it for the run, the Win32 stand-in shows none and answers with the default button and the folder
''' $WELNEMEX_PICK_FOLDER names. xunit reads this attribute before it makes a test's class, so it is set before any
''' test's code runs, in a run of one test too.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly)>
Public Class TestRunDialogs
    Inherits Xunit.Sdk.BeforeAfterTestAttribute

    Public Sub New()
        Environment.SetEnvironmentVariable("WELNEMEX_TEST_DIALOGS", "1")
    End Sub
End Class
