''' <summary>
''' Class that shows the relationship between a field in the database, and a property of the data entity.  Also
''' captures the field type.
''' </summary>
Public Class CFieldPropertyMap
    Public FieldName, PropertyName As String
    Public FieldType As FieldTypeEnum
    Public IsRelation As Boolean
    Public Size As Long

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Size defaults to -1 when no field size is given, and IsRelation defaults to False.
    ''' </summary>
    Public Sub New(ByVal fieldName As String, ByVal propertyName As String, _
                    ByVal fieldType As FieldTypeEnum, Optional ByVal fieldSize As Long = -1, _
                    Optional ByVal isRelation As Boolean = False)
        Me.FieldName = fieldName
        Me.PropertyName = propertyName
        Me.FieldType = fieldType
        Me.IsRelation = isRelation
        Me.Size = fieldSize

    End Sub

End Class
''' <summary>
''' eDate is for Access and eDateTime and eDateOnly are for SQL Server, as the member notes say.
''' </summary>
Public Enum FieldTypeEnum
    eString = 1
    eNumber = 2
    eDate = 3   'only for access
    eDateTime = 4   'for SQL server
    eDateOnly = 5   'for SQL server--date only type
End Enum
