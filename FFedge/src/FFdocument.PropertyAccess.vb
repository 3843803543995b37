Option Compare Text

Partial Friend Class FFDocument

    ''' <summary>
    ''' The field value by field ID, as the default property gives it (E_Mail reads the
    ''' constructor and checker this way).
    ''' </summary>
    Friend Function at(ByVal fid As FastFinderCommons.DLM.FieldIDs) As SEPropType
        Return Me(fid)
    End Function

    ''' <summary>
    ''' Writes a property of the set SetName. By name, an existing property (found as
    ''' getPropertyObject finds it) gets the value and a missing one is added. By ID, the property
    ''' with that ID gets the value.
    ''' </summary>
    Private Sub setProperty(ByVal SetName As String, ByVal IDName As Object, ByVal Value As Object, ByVal ByName As Boolean)
        Dim propertySets As SolidEdgeFramework.PropertySets = _SEDocument.Properties
        Dim propertySet As SolidEdgeFramework.Properties = propertySets.Item(SetName)
        If ByName Then
            If hasPropertyByName(propertySet, CStr(IDName)) Then
                propertySet.Item(IDName).Value = Value
            Else
                propertySet.Add(IDName, Value)
            End If
        Else
            propertySet.PropertyByID(IDName).Value = Value
        End If
    End Sub

End Class
