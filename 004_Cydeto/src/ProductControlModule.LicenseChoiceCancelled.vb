Option Strict Off
Option Explicit On

Partial Module ProductControlModule

    ''' <summary>The user closed the licence type choice without choosing: no type stays selected.</summary>
    Public Sub LicenseSelectionCancelled()
        InitNetClientTypeInfo()
        gUserCancel = True
    End Sub

End Module
