''' <summary>
''' Holds a public Boolean flag, initially False, and a product check that always returns False.
''' </summary>
Module modUsbLic
    Public glb_bUsbProdInitialized As Boolean = False

    Public Function IsUsbLicProduct() As Boolean
        On Error GoTo err_

        IsUsbLicProduct = False

        Exit Function

err_:
        ' An error raises an assertion, then execution resumes at the statement after the failing
        ' one.
        OCR.Assert(False, "UsbLic::IsUsbLicProduct")
        Resume Next
    End Function

End Module
