' A base type with an overridable HTML rendering that returns an empty string by default, and a
' shared helper that returns the text of an enum member's Description attribute, or the member
' name when there is none.
Imports System
Imports System.Reflection
Imports System.ComponentModel

Public Class SettingsObject

  Public Overridable Function ToStringHTML() As String

    Return ""

  End Function

  Public Shared Function EnumDescription(ByVal e As [Enum]) As String

    Dim fi As FieldInfo = e.GetType().GetField(e.ToString())
    Dim attributes As DescriptionAttribute() = DirectCast(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

    If attributes.Length > 0 Then
      Return attributes(0).Description
    Else
      Return e.ToString()
    End If

  End Function

End Class
