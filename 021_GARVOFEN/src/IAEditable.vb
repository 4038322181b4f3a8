''' <summary>
''' Contract exposing editable fields as property maps, taking updated maps back, and reading values
''' by property name.
''' </summary>
Public Interface IAEditable
    ReadOnly Property HasEdits() As Boolean
    ReadOnly Property EditFields() As FENVELIN.CFieldPropertyMap()

    Sub Update(ByVal Fields() As FENVELIN.CFieldPropertyMap)
    Function ValueField(ByVal strPropertyName As String) As Object
End Interface
