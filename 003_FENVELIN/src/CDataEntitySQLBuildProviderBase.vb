''' <summary>
''' Turns expression parts into SQL Server style text for CDataEntityFilter. Properties become
''' column names through the entity's FieldPropertyMappings, ArrayLists become bracketed lists, and
''' other values are formatted by CData.SQLFormatVal according to their type. Overridable members
''' let the Access subclass change null tests, operators and date literals while reusing the rest.
''' </summary>
Friend Class CDataEntitySQLBuildProviderBase
    Dim mobjDataEntity As CDataEntity
    Public Sub New(ByVal dataEntityObj As CDataEntity)
        mobjDataEntity = dataEntityObj
    End Sub
    Public Overridable Function ParseIsNull(ByVal fieldName As String) As String
        ParseIsNull = fieldName & " is null "
    End Function
    Public Overridable Function ParseIsNotNull(ByVal fieldName As String) As String
        ParseIsNotNull = fieldName & " is not null "
    End Function
    Public Overridable Function ParseExprOperator(ByVal op As CDEExprOperator) As String
        Select Case op.Type
            Case CDEExprOperator.Types.otEqualTo
                Return "="
            Case CDEExprOperator.Types.otGTEqualTo
                Return ">="
            Case CDEExprOperator.Types.otLTEqualTo
                Return "<="
            Case CDEExprOperator.Types.otIN
                Return "IN"
            Case CDEExprOperator.Types.otLIKE
                Return "LIKE"
            Case CDEExprOperator.Types.otLessThan
                Return "<"
            Case CDEExprOperator.Types.otGreaterThan
                Return ">"
            Case CDEExprOperator.Types.otIsNull
                Return "is null"
            Case Else
                Return ""
        End Select
    End Function
    Public Overridable Function ParseExprValue(ByVal exprVal As Object) As String
        Dim strReturn As String
        If TypeOf exprVal Is CDataEntityProperty Then
            Dim strFieldMap As CFieldPropertyMap
            Dim blnFound As Boolean = False
            For Each strFieldMap In mobjDataEntity.FieldPropertyMappings
                ' Matching ignores case and the first mapping whose PropertyName matches wins, so
                ' "name" and "NAME" find the same field.
                If strFieldMap.PropertyName.ToUpper = CType(exprVal, CDataEntityProperty).Value.ToUpper Then
                    strReturn = strFieldMap.FieldName
                    blnFound = True
                    Exit For
                End If
            Next
            ' An unmapped "ID" falls back to the entity's IDField; any other unmapped name throws.
            If Not blnFound And CType(exprVal, CDataEntityProperty).Value.ToUpper = "ID" Then
                strReturn = mobjDataEntity.IDField
            ElseIf Not blnFound Then
                Throw New Exception("Invalid property name " & CType(exprVal, CDataEntityProperty).Value & " on " & mobjDataEntity.ToString)
            End If
        ElseIf TypeOf exprVal Is System.Collections.ArrayList Then
            ' Each element is formatted alone by ParseSingleValue with ", " between elements,
            ' giving (x, y). An ArrayList with no elements gives an empty string with no brackets.
            strReturn = ""
            For Each lngVal As Object In exprVal
                If strReturn = "" Then
                    strReturn = "("
                Else
                    strReturn = strReturn & ", "
                End If
                strReturn = strReturn & ParseSingleValue(lngVal)
            Next
            If strReturn <> "" Then strReturn = strReturn & ")"
        Else
            strReturn = ParseSingleValue(exprVal)
        End If
        Return strReturn
    End Function
    ''' <summary>
    ''' Overridable so the Access provider can rewrite the quotes. In this class only Date values
    ''' from ParseSingleValue reach it.
    ''' </summary>
    Protected Overridable Function SQLFormatValForDate(ByVal dt As Object) As String
        Return CData.SQLFormatVal(dt, CData.SQLFormatEnum.eDateTime)
    End Function
    Private Function ParseSingleValue(ByVal val As Object) As String
        ' Enums are checked first and converted to Long, so an enum member is formatted from its
        ' numeric value rather than its name.
        If IsEnumValue(val) Then
            Return CData.SQLFormatVal(CLng(val), CData.SQLFormatEnum.eNumber)
        ElseIf TypeOf val Is Date Then
            Return SQLFormatValForDate(val)
        ElseIf TypeOf val Is String Then
            Return CData.SQLFormatVal(val, CData.SQLFormatEnum.eString)
        ElseIf TypeOf val Is CDataEntityProperty Then
            Dim strFieldMap As CFieldPropertyMap
            Dim blnFound As Boolean = False
            For Each strFieldMap In mobjDataEntity.FieldPropertyMappings
                If strFieldMap.PropertyName.ToUpper = CType(val, CDataEntityProperty).Value.ToUpper Then
                    blnFound = True
                    Return strFieldMap.FieldName
                End If
            Next
            If Not blnFound Then Throw New Exception("Invalid property name " & CType(val, CDataEntityProperty).Value & " on " & mobjDataEntity.ToString)
        Else
            Return CData.SQLFormatVal(val, CData.SQLFormatEnum.eNumber)
        End If
    End Function

End Class
