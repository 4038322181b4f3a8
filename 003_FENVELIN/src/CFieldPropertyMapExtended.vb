''' <summary>
''' Adds display data to a field mapping: a descriptive name, a field length and the kind of edit
''' control for the field.
''' </summary>
Public Class CFieldPropertyMapExtended
    Inherits CFieldPropertyMap
    Public DescriptiveName As String
    Public FieldLength As Long
    Public EditControlType As GUIEditMethodEnum

    Public Sub New(ByVal fieldName As String, ByVal propertyName As String, ByVal fieldType As FieldTypeEnum, _
                            Optional ByVal descriptiveName As String = "", _
                            Optional ByVal fieldLength As Long = 0, _
                            Optional ByVal editControlType As GUIEditMethodEnum = GUIEditMethodEnum.eText, _
                            Optional ByVal isRelation As Boolean = False)
        ' Size is left at the base default of -1, and the length given here goes to FieldLength
        ' instead.
        MyBase.New(fieldName, propertyName, fieldType, , isRelation)
        Me.FieldLength = fieldLength
        Me.EditControlType = editControlType
        ' An empty descriptive name falls back to the field name.
        If descriptiveName.Length > 0 Then
            Me.DescriptiveName = descriptiveName
        Else
            Me.DescriptiveName = fieldName
        End If
    End Sub
End Class
