''' <summary>
''' Derives from ALGUIEditableEntityAttribute, so an inherited-attribute lookup for the base
''' attribute also finds classes marked with this one.
''' </summary>
<AttributeUsage(AttributeTargets.Class)> Public Class ALGUIEditableDataEntityAttribute
    Inherits ALGUIEditableEntityAttribute

    Public Sub New(ByVal guiFriendlyName As String)

        'Used to mark an entity class as being one that is editable
        'and that also has its data stored in one (or more) tables.
        'This is used when extracting data from individual entities
        'into *list* type wrappers for report layout purposes.
        'WHAT WE DONT ADD HERE ARE ADDITIONAL FIELDS..THESE NEED TO BE ADDED
        'AT RUNTIME TO THE SELECTED REPORTING ENTITY *IF* THE EXTRACTION
        'IS TRYING TO PULL BACK CUSTOM FIELDS....

        MyBase.New(guiFriendlyName)

    End Sub

End Class
