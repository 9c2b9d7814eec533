Option Strict Off
Option Explicit On

Imports System.Drawing.Color
Imports System.Windows.Forms
Imports Cydeto.clsTeacherNote
Imports Microsoft.VisualBasic.FileIO

Partial Module modContextMenus

End Module
