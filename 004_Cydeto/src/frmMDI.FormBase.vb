Partial Friend Class frmMDI
    Inherits Form

End Class
