''' <summary>
''' Copies property values from one object onto another by reflection, in two ways.
''' CopyPropertiesFrom pairs properties by name and exact type. MatchPropertiesFrom fills only
''' target properties marked with MatchParentAttribute, taking the value from the parent property
''' that the attribute names. Both routines return at once when the parent is Nothing, and both
''' write straight into the target object.
''' </summary>
Public Module ObjectExtensionMethods

    <Runtime.CompilerServices.Extension()>
    Public Sub CopyPropertiesFrom(self As Object, parent As Object, Optional caseSensitive As Boolean = True)
        If parent Is Nothing Then Exit Sub

        Dim parentProperties = parent.GetType().GetProperties
        Dim currentProperties = self.GetType().GetProperties

        For Each parentProperty In parentProperties
            For Each currentProperty In currentProperties
                If caseSensitive Then
                    If parentProperty.Name = currentProperty.Name AndAlso parentProperty.PropertyType = currentProperty.PropertyType AndAlso parentProperty.CanRead AndAlso currentProperty.CanWrite AndAlso parentProperty.GetIndexParameters().Length = 0 AndAlso currentProperty.GetIndexParameters().Length = 0 Then
                        currentProperty.SetValue(self, parentProperty.GetValue(parent))
                        Exit For
                    End If
                Else
                    ' ToLower follows the current culture, so "Name" on one object pairs with
                    ' "name" on the other.
                    If parentProperty.Name.ToLower = currentProperty.Name.ToLower AndAlso parentProperty.PropertyType = currentProperty.PropertyType AndAlso parentProperty.CanRead AndAlso currentProperty.CanWrite AndAlso parentProperty.GetIndexParameters().Length = 0 AndAlso currentProperty.GetIndexParameters().Length = 0 Then
                        currentProperty.SetValue(self, parentProperty.GetValue(parent))
                        Exit For
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Only target properties carrying MatchParentAttribute are touched; the parent property must
    ''' match the attribute's ParentPropertyName exactly (case-sensitive) and have the same type.
    ''' </summary>
    Public Sub MatchPropertiesFrom(self As Object, parent As Object)
        If parent Is Nothing Then Exit Sub

        Dim currentProperties = self.GetType().GetProperties

        For Each [property] In currentProperties
            Dim attributes As Object() = [property].GetCustomAttributes(GetType(MatchParentAttribute), True)
            Dim boolCustomAttribute As Boolean = False
            Dim currentValue As Object = Nothing
            Dim currentAttribute As MatchParentAttribute = Nothing
            For Each attribute In attributes
                ' Exact type comparison, so an attribute subclass returned by GetCustomAttributes
                ' does not count.
                If attribute.GetType = GetType(MatchParentAttribute) Then
                    boolCustomAttribute = True
                    currentAttribute = attribute
                    Exit For
                End If
            Next

            If boolCustomAttribute = True Then
                Dim parentProperties = parent.GetType().GetProperties

                For Each parentProperty In parentProperties
                    If parentProperty.Name = currentAttribute.ParentPropertyName AndAlso parentProperty.PropertyType = [property].PropertyType Then
                        currentValue = parentProperty.GetValue(parent)
                    End If
                Next

                ' When no parent property matched, currentValue is still Nothing and is written
                ' anyway, so a marked property with no counterpart is overwritten rather than left
                ' alone.
                [property].SetValue(self, currentValue)
            End If
        Next
    End Sub

End Module
