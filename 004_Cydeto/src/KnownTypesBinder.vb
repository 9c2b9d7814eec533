Option Strict Off
Option Explicit On

Imports System.Runtime.Serialization

''' <summary>
''' Lets a BinaryFormatter make only the types it is given: data that names any other type is
''' refused with a SerializationException before that type is made.
''' </summary>
Friend NotInheritable Class KnownTypesBinder
    Inherits SerializationBinder

    Private ReadOnly mTypes As Type()

    Public Sub New(ByVal ParamArray types As Type())
        mTypes = types
    End Sub

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        For Each t As Type In mTypes
            If t.FullName = typeName Then Return t
        Next
        Throw New SerializationException("Type not expected here: " & typeName & ", " & assemblyName)
    End Function
End Class
