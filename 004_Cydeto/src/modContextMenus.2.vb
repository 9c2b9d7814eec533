Partial Module modContextMenus

End Module
