Option Explicit On
Option Strict On

Imports System.Windows.Forms
Partial Module modContextMenus

End Module
