''' <summary>
''' Tags a property, at most once, with a parent property name kept in a public field.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False)>
Public Class MatchParentAttribute
    Inherits Attribute

    Public ParentPropertyName As String

    Public Sub New(parentPropertyName As String)
        Me.ParentPropertyName = parentPropertyName
    End Sub
End Class
