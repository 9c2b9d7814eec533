' Extension helpers for WinForms controls. They fix child z-order for docking, name nested
' controls by reflection after the properties that expose them, and give an image button an
' accessible name and tooltip.
Imports System.Runtime.CompilerServices
Imports System.Reflection

Namespace ModernUI
Public Module Extensions

    <Extension()>
    Public Sub EnsureDockingOrder(parent As Control, ParamArray children() As Control)
        For i As Integer = 0 To children.Length - 1
            ' The first argument gets the highest child index and the last gets 0; with three
            ' children the indices are 2, 1, 0. WinForms docks from the back of the z-order, so
            ' the arguments dock in the order given.
            parent.Controls.SetChildIndex(children(i), children.Length - (i + 1))
        Next
    End Sub

    <Extension()>
    Public Sub SetDescendentComponentNames(thisControl As Control)
        Dim controlType As Type = thisControl.GetType
        For Each p In controlType _
                      .GetProperties _
                      .Where(Function(prop) IsValidPropertyForAssigningName(prop))
            Dim c = CType(p.GetValue(thisControl), Control)
            If c IsNot Nothing Then
                ' Each control is named after the property that returns it, and then its own
                ' properties are walked the same way.
                c.Name = p.Name
                SetDescendentComponentNames(c)
            End If
        Next
    End Sub

    Private Function IsValidPropertyForAssigningName(prop As PropertyInfo) As Boolean
        ' Qualifies readable instance properties declared in the Cydeto.ModernUI namespace whose
        ' type is Control or derives from it; Form types are excluded.
        Return _
            prop.CanRead _
            And Not prop.GetGetMethod.IsStatic _
            And prop.DeclaringType.Namespace = "Cydeto.ModernUI" _
            And (prop.PropertyType Is GetType(Control) _
                 Or prop.PropertyType.IsSubclassOf(GetType(Control))) _
            And Not (prop.PropertyType Is GetType(Form) _
                     Or prop.PropertyType.IsSubclassOf(GetType(Form)))
    End Function

    <Extension()>
    Public Sub SetDescription(button As ModernControls.ImageButton, toolTip As ToolTip, value As String)
        button.AccessibleName = value
        If toolTip IsNot Nothing Then
            toolTip.SetToolTip(button, value)
        End If
    End Sub
End Module
End Namespace
