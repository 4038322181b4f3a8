' Maps one database table to the properties of a derived class. It builds SELECT, INSERT, UPDATE
' and DELETE statements from a list of field-to-property maps, and moves values between data
' readers or rows and the object through CallByName. The derived class fills that map list and two
' exposer lists through three callbacks that the constructor calls. Loading a row into an object
' also loads its child rows: a blank child instance gets this object as its master and reads the
' rows whose foreign key equals its ID. Save inserts or updates depending on the record state,
' refreshes marked properties, writes audit rows against a snapshot taken at load time, and then
' saves children under the parent's ID. Option Strict Off is needed for the late binding on Object
' that the code uses throughout, such as obj.ID, sender.Tag.Tag and rowObject(name).
Option Strict Off
Imports System.Reflection
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System
Imports System.Configuration

<Serializable()> _
Public MustInherit Class CDataEntity

    Private Delegate Sub delRecordObjectValueSetter(ByVal rowObject As Object, _
                                                        ByVal colName As String, _
                                                        ByVal val As Object)

    ''' <summary>
    ''' Decides whether Save inserts or updates. The constructor sets it to insertable, and it
    ''' becomes updateable after a load or a successful insert.
    ''' </summary>
    Private meRecordState As RecordState
    Private mblnFieldPropMappingsDone As Boolean = False
    Private mstrTableName As String
    ''' <summary>
    ''' Filled from the reader's ID column on load and from the new identity after an insert.
    ''' GetDeleteSQL, GetUpdateSQL and RefreshRefreshablePropertiesAfterInsert use it as the row
    ''' key.
    ''' </summary>
    Private mobjID As Long ' id is long intenionally
    Private mstrIDField As String
    ''' <summary>
    ''' Column in this table that points at the master row. GetInsertCommand appends it when no
    ''' field map covers it, and GetListOfChildrenForMaster filters on it.
    ''' </summary>
    Private mstrForeignKeyField As String
    Private mstrForeignKeyProperty As String
    Private mstrIDProperty As String
    ''' <summary>
    ''' When False, Save throws for a record that is already in the database instead of running an
    ''' UPDATE.
    ''' </summary>
    Private mblnUpdateable As Boolean
    Private meRelationBehavior As RelationBehaviorEnum

    ''' <summary>
    ''' Excluded from binary serialization so that a serialized entity does not pull in its master's
    ''' object graph; after deserialization the field is Nothing.
    ''' </summary>
    <NonSerialized()> _
    Private mobjMasterRelation As Object

    Private mstrConnStr As String
    Private mblnIsAuditable As Boolean
    ''' <summary>
    ''' Snapshot of property values keyed by property name, taken after loads and audits.
    ''' UpdateAuditTrail compares against it to find changed fields.
    ''' </summary>
    Private mclnEntityValuesForAudit As Collections.Hashtable

    ''' <summary>
    ''' Wrapper text placed around table and field names in generated SQL. The constructor sets all
    ''' four to square brackets.
    ''' </summary>
    Private mstrTableNameSafeWrapperLeftChar As String
    Private mstrTableNameSafeWrapperRightChar As String
    Private mstrFieldNameSafeWrapperLeftChar As String
    Private mstrFieldNameSafeWrapperRightChar As String

    <Xml.Serialization.XmlIgnore()> _
    Protected mclnChildren As New ArrayList

    ''' <summary>
    ''' Insertion order here sets the column order in every generated statement and the order of the
    ''' insert parameters.
    ''' </summary>
    Private mlstFldPropMappings As New List(Of CFieldPropertyMap)
    Private mlstCForeignObjectExposers As New List(Of CForeignObjectExposer)
    Private mlstCChildObjectExposers As New List(Of CChildObjectExposer)

    ''' <summary>
    ''' Public properties of the runtime type, cached once in the constructor and searched by name
    ''' for read-only checks and attributes.
    ''' </summary>
    Private mobjPropList As PropertyInfo()

    ' Made on the OLE DB insert path only: an OleDbCommand's finalizer throws where OLE DB is missing (Mono).
    Private cmdGetIdentity As OleDbCommand

    ''' <summary>
    ''' Property name to column MaxLength, filled lazily by StringPropertyFieldSizes. Values are
    ''' stored as strings.
    ''' </summary>
    Private mclnStringFieldSizes As New Collections.Specialized.NameValueCollection

    ''' <summary>
    ''' These three callbacks run from the base constructor. Because VB runs a derived class's field
    ''' initializers and constructor body after MyBase.New returns, any derived field they read
    ''' still holds its default value at that point.
    ''' </summary>
    Protected MustOverride Sub SetFieldPropertyMappings()

    Protected MustOverride Sub SetForeignObjectExposers()
    Protected MustOverride Sub SetChildObjectExposers()


    ''' <summary>
    ''' Factory used for every row in the list loaders, for the refresh after insert, and for
    ''' cloning.
    ''' </summary>
    Public MustOverride Function GetNewInstance() As Object


    ''' <summary>
    ''' Called on a child's blank instance before GetListOfChildrenForMaster, which reads
    ''' MasterRelation.ID.
    ''' </summary>
    Public MustOverride Function SetMasterRelationShip(ByVal masterRelation As Object) As Object


    ''' <summary>
    ''' Called on the master once for each child row that GetListOfChildrenForMaster loads.
    ''' </summary>
    Public MustOverride Sub AddChild(obj As Object)

    <Xml.Serialization.XmlIgnore()> _
    Public Property MasterRelation() As Object
        Get
            Return mobjMasterRelation
        End Get
        Set(ByVal Value As Object)
            mobjMasterRelation = Value
        End Set
    End Property

    Public Property ForeignKey() As String
        Get
            Return mstrForeignKeyField
        End Get
        Set(ByVal value As String)
            mstrForeignKeyField = value
        End Set
    End Property

    Public Property ForeignKeyProperty() As String
        Get
            Return mstrForeignKeyProperty
        End Get
        Set(ByVal value As String)
            mstrForeignKeyProperty = value
        End Set
    End Property

   
    ''' <summary>
    ''' The order is required: the mappings and exposers must be registered before the property list
    ''' is cached and the object is used. The wrapper defaults are set last, so a derived
    ''' constructor body that runs afterwards can replace them.
    ''' </summary>
    Sub New(ByVal tableName As String,
                ByVal idField As String,
                ByVal idProperty As String,
                ByVal connectionString As String,
                Optional ByVal updateable As Boolean = True)
        mstrTableName = tableName
        mstrIDField = idField
        mstrIDProperty = idProperty
        mblnUpdateable = updateable

        mstrConnStr = connectionString


        SetFieldPropertyMappings()
        SetForeignObjectExposers()
        SetChildObjectExposers()
        mblnFieldPropMappingsDone = True
        meRecordState = RecordState.eInsertable
        mobjPropList = Me.GetType().GetProperties()

        TableNameSafeWrapperLeftChar = "["
        TableNameSafeWrapperRightChar = "]"
        FieldNameSafeWrapperLeftChar = "["
        FieldNameSafeWrapperRightChar = "]"


    End Sub

#Region "connection"
    Protected Property ConnectionString() As String
        Get
            Return mstrConnStr
        End Get
        Set(ByVal value As String)
            mstrConnStr = value
        End Set
    End Property

    Friend ReadOnly Property DBType() As String
        Get
            ' Trimmed and matched with Like against a prefix, so any string starting with
            ' Provider=Microsoft.Jet gives ACCESS. Everything else, including an empty string,
            ' gives SQLSERVER.
            If Trim(ConnectionString) Like "Provider=Microsoft.Jet*" Then
                Return "ACCESS"
            Else
                Return "SQLSERVER"
            End If
        End Get
    End Property
#End Region

#Region "auditing"
    ''' <summary>
    ''' UpdateAuditTrail turns these values into the action letters I, U and D.
    ''' </summary>
    Private Enum AuditActionEnum As Long
        eInsert = 1
        eUpdate = 2
        eDelete = 3
    End Enum

    ''' <summary>
    ''' Static locals in an instance method are kept per instance, so the attribute lookup runs once
    ''' per object. Passing True for inherit means an attribute declared on a base class also makes
    ''' the entity auditable.
    ''' </summary>
    Protected Friend Function IsAuditable() As Boolean
        Static blnReadFromDB As Boolean

        If Not blnReadFromDB Then
            mblnIsAuditable = False
            Dim objAuditAttributes() As ElneLiaAttribute = Me.GetType.GetCustomAttributes(GetType(ElneLiaAttribute), True)
            If objAuditAttributes.Length > 0 Then
                mblnIsAuditable = True
            End If
            blnReadFromDB = True
        End If

        Return mblnIsAuditable
    End Function
#End Region

#Region "properties"

    Public Enum RecordState
        eInsertable = 1
        eUpdateable = 2
    End Enum

    Public Enum RelationBehaviorEnum
        eList = 1
        eDropDown = 2
    End Enum

    Public ReadOnly Property RelationBehaviour() As RelationBehaviorEnum
        Get
            Return meRelationBehavior

        End Get
    End Property

    Public ReadOnly Property Updateable() As Boolean
        Get
            Return mblnUpdateable
        End Get
    End Property

    ''' <summary>
    ''' Save reads this to choose between InsertObjectIntoDB and GetUpdateSQL. Setting it by hand
    ''' switches which path runs.
    ''' </summary>
    Public Property EditState() As RecordState
        Get
            Return meRecordState
        End Get

        Set(ByVal Value As RecordState)
            meRecordState = Value
        End Set
    End Property

    Public Property ID() As Long
        Get
            Return mobjID
        End Get
        Set(ByVal Value As Long)
            mobjID = Value
        End Set
    End Property

    ''' <summary>
    ''' The Name of the derived entity, for lists that hold entities of any type.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            ' Walks from the runtime type up toward CDataEntity and returns the first public
            ' instance property named Name, matched case-insensitively, that is declared at that
            ' level. The loop stops before CDataEntity, so this property never finds itself. If no
            ' level declares one, the result is Nothing.
            Dim t As Type = Me.GetType()
            Do While t IsNot GetType(CDataEntity)
                ' DeclaredOnly limits each lookup to one level, so the inherited base Name is not
                ' returned and same-named properties at different levels cause no ambiguity.
                Dim p As PropertyInfo = t.GetProperty("Name", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly Or BindingFlags.IgnoreCase)
                If p IsNot Nothing Then Return CStr(p.GetValue(Me, Nothing))
                t = t.BaseType
            Loop
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IDField() As String
        Get
            Return mstrIDField
        End Get
    End Property

    Public Property TableNameSafeWrapperLeftChar() As String
        Get
            Return mstrTableNameSafeWrapperLeftChar
        End Get
        Set(ByVal value As String)
            mstrTableNameSafeWrapperLeftChar = value
        End Set
    End Property

    Public Property TableNameSafeWrapperRightChar() As String
        Get
            Return mstrTableNameSafeWrapperRightChar
        End Get
        Set(ByVal value As String)
            mstrTableNameSafeWrapperRightChar = value
        End Set
    End Property

    Public Property FieldNameSafeWrapperLeftChar() As String
        Get
            Return mstrFieldNameSafeWrapperLeftChar
        End Get
        Set(ByVal value As String)
            mstrFieldNameSafeWrapperLeftChar = value
        End Set
    End Property

    Public Property FieldNameSafeWrapperRightChar() As String
        Get
            Return mstrFieldNameSafeWrapperRightChar
        End Get
        Set(ByVal value As String)
            mstrFieldNameSafeWrapperRightChar = value
        End Set
    End Property

#End Region

#Region "setting metadata"
    ''' <summary>
    ''' CType between the two enums converts by numeric value, so each SQLFormatEnum member must
    ''' have the same number as the matching FieldTypeEnum member. This overload passes -1 as the
    ''' size.
    ''' </summary>
    Protected Sub AddFieldPropertyMap(ByVal fieldName As String, ByVal propertyName As String, Optional ByVal fieldType As CData.SQLFormatEnum = CData.SQLFormatEnum.eString)
        mlstFldPropMappings.Add(New CFieldPropertyMap(fieldName, propertyName, CType(fieldType, FieldTypeEnum), -1, False))
    End Sub

    Protected Sub AddFieldPropertyMap(ByVal fieldName As String, ByVal propertyName As String, ByVal fieldType As CData.SQLFormatEnum, ByVal fieldSize As Long)
        mlstFldPropMappings.Add(New CFieldPropertyMap(fieldName, propertyName, CType(fieldType, FieldTypeEnum), fieldSize, False))
    End Sub

    ''' <summary>
    ''' The blank instance is stored as given and shared by every use of this exposer.
    ''' </summary>
    Protected Sub AddForeignObjectExposer(ByVal propertyName As String, ByVal exposedPropertyName As String, ByVal exposedAs As GUIEditMethodEnum, ByVal foreignClassBlankInstance As Object)
        mlstCForeignObjectExposers.Add(New CForeignObjectExposer(propertyName, exposedPropertyName, exposedAs, foreignClassBlankInstance))
    End Sub

    ''' <summary>
    ''' Each child property registered here is cleared and reloaded by PopulateObjectFromRecord when
    ''' the owner is loaded.
    ''' </summary>
    Protected Sub AddChildObjectExposer(ByVal childpropertyName As String, ByVal exposedAs As GUIEditMethodEnum, ByVal childClassBlankInstance As Object)
        mlstCChildObjectExposers.Add(New CChildObjectExposer(childpropertyName, exposedAs, childClassBlankInstance))
    End Sub


    ''' <summary>
    ''' The empty constructors in this class and CChildObjectExposer let serializers such as
    ''' XmlSerializer create instances.
    ''' </summary>
    <Serializable()> _
    Public Class CForeignObjectExposer
        'Propertee name of foreign object
        Public PropertyName As String
        'Name of the foreign object's property that we want to changed by the user of the parent object
        Public ExposedProperty As String
        Public ExposedAs As GUIEditMethodEnum
        Public ForeignClassBlankInstance As Object

        Public Sub New()

        End Sub

        Public Sub New(ByVal propertyName As String, _
                       ByVal exposedPropertyName As String, _
                       ByVal exposedAs As GUIEditMethodEnum, _
                       ByVal foreignClassBlankInstance As Object)
            Me.PropertyName = propertyName
            ExposedProperty = exposedPropertyName
            Me.ExposedAs = exposedAs
            Me.ForeignClassBlankInstance = foreignClassBlankInstance
        End Sub
    End Class

    <Serializable()> _
    Public Class CChildObjectExposer
        'Propertee name of child object
        Public ChildPropertyName As String

        Public ExposedAs As GUIEditMethodEnum
        Public ChildClassBlankInstance As Object

        Public Sub New()

        End Sub

        Public Sub New(ByVal childPropertyname As String, _
                       ByVal exposedAs As GUIEditMethodEnum, _
                       ByVal childClassBlankInstance As Object)
            Me.ChildPropertyName = childPropertyname
            Me.ExposedAs = exposedAs
            Me.ChildClassBlankInstance = childClassBlankInstance
        End Sub
    End Class

    Public ReadOnly Property ForeignObjectExposers() As CForeignObjectExposer()
        Get
            ' ToArray returns a copy, so callers cannot change the registered list through the
            ' result.
            Return mlstCForeignObjectExposers.ToArray()
        End Get

    End Property

    Public ReadOnly Property FieldPropertyMappings() As CFieldPropertyMap()
        Get
            Return mlstFldPropMappings.ToArray()
        End Get
    End Property

    Public ReadOnly Property ChildrenExposers() As CChildObjectExposer()
        Get
            Return mlstCChildObjectExposers.ToArray()
        End Get
    End Property
#End Region

#Region "utilities"

    ''' <summary>
    ''' Exact, case-sensitive name match against the cached properties; it stops at the first match.
    ''' An unknown name or a property without the attribute gives False.
    ''' </summary>
    Private Function CanWriteReadonlyPropertyToDB(ByVal PropertyName As String) As Boolean
        Dim enmWriteReadOnlyPropToDBAttributes As ALWriteReadOnlyPropToDBAttribute()
        Dim blnResult As Boolean = False
        For i As Integer = 0 To mobjPropList.Length - 1
            If mobjPropList(i).Name = PropertyName Then

                enmWriteReadOnlyPropToDBAttributes = CType(mobjPropList(i).GetCustomAttributes(GetType(ALWriteReadOnlyPropToDBAttribute), True), ALWriteReadOnlyPropToDBAttribute())

                blnResult = enmWriteReadOnlyPropToDBAttributes.Length > 0

                Exit For
            End If
        Next
        Return blnResult
    End Function

    ''' <summary>
    ''' A name that is not found gives False, so unknown names are treated as writable and go
    ''' through CallByName.
    ''' </summary>
    Private Function IsPropertyReadonly(ByVal PropertyName As String) As Boolean
        Dim blnIsReadOnly As Boolean = False
        For i As Integer = 0 To mobjPropList.Length - 1
            If mobjPropList(i).Name = PropertyName Then
                blnIsReadOnly = Not mobjPropList(i).CanWrite
                Exit For
            End If
        Next
        Return blnIsReadOnly
    End Function

#Region "Safey in safe enhancement"
    Private Function GetSafeTableName(ByVal tableNameUnsafe As String) As String
        ' For example, a table named Orders with the default wrappers becomes [Orders].
        Return TableNameSafeWrapperLeftChar & tableNameUnsafe & TableNameSafeWrapperRightChar
    End Function

    Private Function GetSafeFieldName(ByVal fieldNameUnsafe As String) As String
        Return FieldNameSafeWrapperLeftChar & fieldNameUnsafe & FieldNameSafeWrapperRightChar
    End Function
#End Region
#End Region

#Region "sql generation"

    ''' <summary>
    ''' Builds a parameterized INSERT with positional ? placeholders for use as a DataAdapter
    ''' InsertCommand. Each parameter names its SourceColumn, so the adapter takes the values from
    ''' the DataRow that SetRowObjectValues filled. OLE DB binds by position, so each field that
    ''' adds a placeholder must also add exactly one parameter in the same order.
    ''' </summary>
    Function GetInsertCommand() As OleDbCommand
        Dim fistField As Boolean = True
        Dim objVal As Object
        Dim sql As String = ""
        Dim strFields As String = ""
        Dim strVals As String = ""

        Dim cmd As OleDbCommand = New OleDbCommand

        Dim blnForeignKeyFilled As Boolean = False
        cmd.CommandText = ""

        sql = "INSERT INTO " & GetSafeTableName(mstrTableName) & " ("


        For Each objFieldPropMap As CFieldPropertyMap In mlstFldPropMappings

            ' Read-only properties are left out unless the column is DT_STAMP, which
            ' SetRowObjectValues fills with the current time when the value is unset.
            If IsPropertyReadonly(objFieldPropMap.PropertyName) And Not IsDateStamp(objFieldPropMap.FieldName) Then
                Continue For
            End If

            If fistField Then
                fistField = False
            Else
                strFields &= ", "
                strVals &= ", "
            End If

            ' Records that the foreign key column is already mapped, so the block below does not
            ' add it a second time.
            If objFieldPropMap.FieldName = ForeignKey Then blnForeignKeyFilled = True

            strFields &= GetSafeFieldName(objFieldPropMap.FieldName)
            ' The value is read here only to choose between a Double and an Integer parameter for
            ' numeric fields.
            objVal = CallByName(Me, objFieldPropMap.PropertyName, CallType.Get)
            strVals &= "?"

            If objFieldPropMap.FieldType = FieldTypeEnum.eDate Then
                cmd.Parameters.Add("@" & objFieldPropMap.FieldName, OleDbType.DBDate, 8, objFieldPropMap.FieldName)
            End If

            If objFieldPropMap.FieldType = FieldTypeEnum.eDateOnly Then
                cmd.Parameters.Add("@" & objFieldPropMap.FieldName, OleDbType.DBDate, 8, objFieldPropMap.FieldName)
            End If

            If objFieldPropMap.FieldType = FieldTypeEnum.eDateTime Then
                cmd.Parameters.Add("@" & objFieldPropMap.FieldName, OleDbType.Date, 8, objFieldPropMap.FieldName)
            End If

            If objFieldPropMap.FieldType = FieldTypeEnum.eString Then
                Dim objParam As OleDbParameter = cmd.Parameters.Add("@" & objFieldPropMap.FieldName, OleDbType.VarChar)
                objParam.SourceColumn = objFieldPropMap.FieldName
            End If

            If objFieldPropMap.FieldType = FieldTypeEnum.eNumber Then
                ' Single or Double values get an OleDbType.Double parameter; any other numeric
                ' value, Decimal included, gets an Integer parameter.
                If TypeOf objVal Is Double Or TypeOf objVal Is Single Then
                    cmd.Parameters.Add("@" & objFieldPropMap.FieldName, OleDbType.Double, 8, objFieldPropMap.FieldName)
                Else
                    cmd.Parameters.Add("@" & objFieldPropMap.FieldName, OleDbType.Integer, 8, objFieldPropMap.FieldName)
                End If
            End If
        Next

        ' Adds the foreign key as an integer parameter when it is set but not mapped.
        ' SetRowObjectValues fills that column from ForeignKeyProperty.
        If Not blnForeignKeyFilled And ForeignKey <> "" Then
            strFields &= ", " & GetSafeFieldName(ForeignKey)
            strVals &= ", ?"
            cmd.Parameters.Add("@" & ForeignKey, OleDbType.Integer, 8, ForeignKey)
        End If

        ' For example, maps CustName as a string and Qty as a number on table Orders give INSERT
        ' INTO [Orders] ([CustName], [Qty]) VALUES(?, ?).
        sql = "INSERT INTO " & GetSafeTableName(mstrTableName) & " (" & strFields & ") VALUES(" & strVals & ")"
        cmd.CommandText = sql

        Return cmd
    End Function

    ''' <summary>
    ''' Literal-value form of the insert. Booleans become 1 or 0 and other values are formatted by
    ''' CData.SQLFormatVal. Unlike GetInsertCommand, it leaves out every read-only property,
    ''' DT_STAMP included, and does not add the foreign key. With no declared return type, the
    ''' result is typed Object.
    ''' </summary>
    Function GetInsertSQL()
        Dim fistField As Boolean = True
        Dim objVal As Object
        Dim sql As String = ""
        Dim strFields As String = ""
        Dim strVals As String = ""

        sql = "INSERT INTO " & GetSafeTableName(mstrTableName) & " ("

        For Each objFieldPropMap As CFieldPropertyMap In mlstFldPropMappings

            If IsPropertyReadonly(objFieldPropMap.PropertyName) Then
                Continue For
            End If

            If fistField Then
                fistField = False
            Else
                strFields &= ", "
                strVals &= ", "
            End If

            strFields &= GetSafeFieldName(objFieldPropMap.FieldName)
            objVal = CallByName(Me, objFieldPropMap.PropertyName, CallType.Get)
            If TypeOf objVal Is Boolean Then
                strVals &= IIf(CType(objVal, Boolean), "1", "0")
            Else
                strVals &= CData.SQLFormatVal(objVal, objFieldPropMap.FieldType, False)
            End If
        Next

        sql = "INSERT INTO " & GetSafeTableName(mstrTableName) & " (" & strFields & ") VALUES(" & strVals & ")"

        Return sql
    End Function

    Function GetDeleteSQL() As String
        ' Uses the ID property; for example, ID 42 gives DELETE FROM [T] WHERE [Id] = 42 with the
        ' default wrappers.
        Return "DELETE FROM " & GetSafeTableName(mstrTableName) & " WHERE " & GetSafeFieldName(mstrIDField) & " = " & ID
    End Function

    ''' <summary>
    ''' Writes every mapped property except read-only ones that lack
    ''' ALWriteReadOnlyPropToDBAttribute. A Nothing value becomes null, and a Boolean becomes 1 or
    ''' 0. For example, Active = True and ID 7 give UPDATE [T] SET [Active] = 1 WHERE [Id] = 7.
    ''' </summary>
    Function GetUpdateSQL()
        Dim fistField As Boolean = True
        Dim objVal As Object
        Dim strSql As String

        strSql = "UPDATE " & GetSafeTableName(mstrTableName) & " SET "

        For Each objFieldPropMap As CFieldPropertyMap In mlstFldPropMappings
            If IsPropertyReadonly(objFieldPropMap.PropertyName) And Not CanWriteReadonlyPropertyToDB(objFieldPropMap.PropertyName) Then Continue For

            If fistField Then
                fistField = False
            Else
                strSql += ", "
            End If
            strSql += GetSafeFieldName(objFieldPropMap.FieldName) & " = "
            objVal = CallByName(Me, objFieldPropMap.PropertyName, CallType.Get)
            If objVal Is Nothing Then
                strSql += "null"
            Else
                If TypeOf objVal Is Boolean Then
                    strSql &= IIf(CType(objVal, Boolean), "1", "0")
                Else
                    ' Enums are converted to their numeric value before formatting, so the
                    ' database stores the number rather than the member name.
                    If modFENVELIN.IsEnumValue(objVal) Then
                        objVal = CLng(objVal)
                    End If
                    strSql += CData.SQLFormatVal(objVal, objFieldPropMap.FieldType, False)
                End If
            End If

        Next

        strSql += " WHERE " & GetSafeFieldName(mstrIDField) & " = " & ID
        Return strSql
    End Function

#End Region

#Region "basic command execution"

    Sub ListViewAddChildHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender's Tag.Tag must hold an entity to copy. The new instance gets this entity as
        ' its master before the late-bound GetWindowGUI call runs on it.
        Dim objChild As Object = sender.Tag.Tag.GetNewInstance()
        objChild.SetMasterRelationShip(Me)
        objChild.GetWindowGUI()


    End Sub

    Sub ListViewAddHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objChild As Object = sender.Tag.Tag.GetNewInstance()
        objChild.GetWindowGUI()
    End Sub

    Sub CancelButtonHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Closes and then disposes the form or container that holds the clicked control.
        sender.Parent.Close()
        sender.Parent.Dispose()
    End Sub

    ''' <summary>
    ''' Clear runs first because Hashtable.Add throws on a duplicate key, so a second snapshot would
    ''' otherwise fail. Two maps with the same property name would also make Add throw.
    ''' </summary>
    Sub KeepEntityValuesForAudit()
        If mclnEntityValuesForAudit Is Nothing Then
            mclnEntityValuesForAudit = New Collections.Hashtable
        End If

        mclnEntityValuesForAudit.Clear()

        Dim objVal As Object
        For Each objFieldPropMap As CFieldPropertyMap In mlstFldPropMappings

            objVal = CallByName(Me, objFieldPropMap.PropertyName, CallType.Get)
            mclnEntityValuesForAudit.Add(objFieldPropMap.PropertyName, objVal)

        Next

    End Sub

    ''' <summary>
    ''' Loads the row with the given id into this object and returns True, or returns False and
    ''' leaves the object unchanged when no row matches. Loading also reloads child collections
    ''' through PopulateObjectFromRecord.
    ''' </summary>
    Function GetByID(ByVal id As Long) As Boolean

        Dim drd As IDataReader
        Dim db As CData
        Dim strSQL As String


        db = New CData(mstrConnStr)

        strSQL = "select * from " & GetSafeTableName(mstrTableName) & " where " & GetSafeFieldName(mstrIDField) & " = " & id
        drd = db.GetDataReader(strSQL)
        If drd.Read Then
            GetByID = True
            'populating common fields
            meRecordState = RecordState.eUpdateable
            Me.ID = id

            ' With IsNewRecord False, the reader's ID column is copied into ID again and the state
            ' is set to updateable.
            PopulateObjectFromRecord(drd, Me, False)

            ' Taking the snapshot after population gives a later update audit the loaded values to
            ' compare against.
            If IsAuditable Then
                KeepEntityValuesForAudit()
            End If

        Else
            GetByID = False
        End If
        db.Connection.Close()
        db = Nothing

    End Function

    ''' <summary>
    ''' MasterRelation must already be set, normally through SetMasterRelationShip, and ForeignKey
    ''' must name a column. For example, master ID 5 and ForeignKey CustomerId give select * from
    ''' [Orders] where [CustomerId] = 5. Each row is both returned and passed to the master's
    ''' AddChild.
    ''' </summary>
    Function GetListOfChildrenForMaster() As ArrayList

        Dim lstHolder As New ArrayList
        Dim drd As IdataReader
        Dim db As CData
        Dim objItem As Object
        Dim strSql As String

        db = New CData(mstrConnStr)
        strSql = "select * from " & GetSafeTableName(mstrTableName) & " where " & GetSafeFieldName(ForeignKey) & " = " & MasterRelation.ID
        drd = db.GetDataReader(strSql)

        Do While drd.Read
            objItem = GetNewInstance()
            PopulateObjectFromRecord(drd, objItem, False)
            If IsAuditable Then
                objItem.KeepEntityValuesForAudit()
            End If
            lstHolder.Add(objItem)
            MasterRelation.AddChild(objItem)
        Loop

        db.Connection.Close()
        db = Nothing
        Return lstHolder
    End Function

    ''' <summary>
    ''' searchWhat must be a two-dimensional array: row 0 holds keys and row 1 holds values, one
    ''' column per criterion. For example, keys {"ID","City"} with values {"3","Par%"} give where
    ''' [Id] = 3 AND [CityField] like the formatted "Par%". strWhere starts as Nothing, which VB's
    ''' string = treats as equal to "".
    ''' </summary>
    Function GetSearchedListOf(ByVal searchWhat As System.Array) As ArrayList
        Dim lstHolder As New ArrayList
        Dim drd As IDataReader
        Dim i As Integer
        Dim objItem As Object
        Dim db As CData
        Dim strSql As String
        Dim strWhere As String
        Dim objFldPropMap As CFieldPropertyMap

        db = New CData(mstrConnStr)
        strSql = "select * from " & GetSafeTableName(mstrTableName) & " "

        If searchWhat.Length > 0 Then

            For i = 0 To searchWhat.GetUpperBound(1)
                '' id (if any) - explicit match
                If searchWhat(0, i) = "ID" Then
                    ' The ID key, matched case-sensitively, filters only when its value is
                    ' numeric; otherwise that criterion is dropped.
                    If IsNumeric(searchWhat(1, i)) Then
                        If strWhere = "" Then
                            strWhere = "where "
                        Else
                            strWhere = strWhere & " AND "
                        End If
                        strWhere = strWhere & " " & GetSafeFieldName(mstrIDField) & " = " & CData.SQLFormatVal(searchWhat(1, i), CData.SQLFormatEnum.eNumber, False)
                    End If
                End If

                '' other fields' data
                For Each objFldPropMap In FieldPropertyMappings
                    '' locating property that matches the current column in the search keys passed
                    If objFldPropMap.PropertyName.ToUpper = searchWhat(0, i).ToString.ToUpper Then

                        ' String criteria use LIKE and are skipped when the value is empty.
                        If (objFldPropMap.FieldType = FieldTypeEnum.eString) Then
                            If searchWhat(1, i) <> "" Then
                                If strWhere = "" Then
                                    strWhere = "where "
                                Else
                                    strWhere = strWhere & " AND "
                                End If
                                strWhere = strWhere & " " & GetSafeFieldName(objFldPropMap.FieldName) & " like " & CData.SQLFormatVal(searchWhat(1, i), objFldPropMap.FieldType, False)
                            End If
                        Else
                            ' For criteria that are not strings, -1 means no filter, and any other
                            ' value is matched with =.
                            If searchWhat(1, i) <> -1 Then
                                If strWhere = "" Then
                                    strWhere = "where "
                                Else
                                    strWhere = strWhere & " AND "
                                End If
                                strWhere = strWhere & " " & GetSafeFieldName(objFldPropMap.FieldName) & " = " & CData.SQLFormatVal(searchWhat(1, i), objFldPropMap.FieldType, False)
                            End If
                        End If

                        '' getting out of the loop through columns info because already found
                        Exit For

                    End If
                Next
            Next

        End If

        '' getting items collection
        strSql &= strWhere
        drd = db.GetDataReader(strSql)

        Do While drd.Read
            objItem = GetNewInstance()
            PopulateObjectFromRecord(drd, objItem, False)
            If IsAuditable Then
                objItem.KeepEntityValuesForAudit()
            End If
            lstHolder.Add(objItem)
        Loop

        db.Connection.Close()
        db = Nothing
        Return lstHolder

    End Function

    ''' <summary>
    ''' Both short overloads pass Nothing on to the full version, so the results are unfiltered and,
    ''' for this one, unordered.
    ''' </summary>
    Overridable Function GetListOf() As ArrayList
        Return GetListOf(Nothing, Nothing)
    End Function

    Overridable Function GetListOf(ByVal filter As CDataEntityFilter) As ArrayList
        Return GetListOf(filter, Nothing)
    End Function

    Overridable Function GetListOf(ByVal filter As CDataEntityFilter, ByVal orderByProperty As String) As ArrayList
        Dim lstHolder As New ArrayList
        Dim drd As IdataReader
        Dim objItem As Object
        Dim db As CData
        Dim strSql As String

        db = New CData(mstrConnStr)

        strSql = "select * from " & GetSafeTableName(mstrTableName) & " "
        ' The filter's output is appended directly after the table name.
        If Not filter Is Nothing Then strSql &= filter.GetOutput

        ' The order property is resolved case-insensitively to its mapped field name. An unmapped
        ' "ID" falls back to the ID column, and the sort is always ascending.
        If Not orderByProperty Is Nothing AndAlso orderByProperty <> "" Then

            Dim strOrdByFld As String = ""
            Dim objFldPropMap As CFieldPropertyMap
            Dim blnFound As Boolean = False


            For Each objFldPropMap In FieldPropertyMappings
                If objFldPropMap.PropertyName.ToUpper = orderByProperty.ToUpper Then
                    strOrdByFld = objFldPropMap.FieldName
                    blnFound = True
                    Exit For
                End If
            Next


            If Not blnFound And orderByProperty.ToUpper = "ID" Then strOrdByFld = IDField

            strSql &= " ORDER BY " & strOrdByFld & " ASC"
        End If

        drd = db.GetDataReader(strSql)

        Do While drd.Read
            objItem = GetNewInstance()
            PopulateObjectFromRecord(drd, objItem, False)
            If IsAuditable Then
                objItem.KeepEntityValuesForAudit()
            End If
            lstHolder.Add(objItem)
        Loop
        db.Connection.Close()
        db = Nothing

        Return lstHolder

    End Function

    ''' <summary>
    ''' The read-only check uses this instance's cached property list, so the target is expected to
    ''' have the same properties as this entity, as instances from GetNewInstance do.
    ''' </summary>
    Private Sub SetPropertyValue(ByVal objDataEntity As CDataEntity, ByVal propertyName As String, ByVal val As Object)
        If Not IsPropertyReadonly(propertyName) Then
            CallByName(objDataEntity, propertyName, CallType.Let, val)
        Else
            SetReadonlyPropertyValue(objDataEntity, propertyName, val)
        End If
    End Sub

    ''' <summary>
    ''' Copies reader columns into obj and then reloads obj's children. With IsNewRecord True, which
    ''' cloning uses, ID is not copied and the state is set to insertable, so a later Save inserts a
    ''' new row.
    ''' </summary>
    Private Sub PopulateObjectFromRecord(ByVal drd As IDataReader, ByRef obj As Object, Optional ByVal IsNewRecord As Boolean = False)
        Dim i As Integer

        If Not IsNewRecord Then
            obj.ID = drd.Item(mstrIDField)
            obj.EditState = RecordState.eUpdateable
        Else
            obj.EditState = RecordState.eInsertable
        End If

        For i = 0 To drd.FieldCount - 1
            For Each objFldPropMap As CFieldPropertyMap In mlstFldPropMappings
                ' Column and field names are compared case-sensitively, and the first matching map
                ' is used. A DBNull value leaves the property at its current value.
                If drd.GetName(i) = objFldPropMap.FieldName Then
                    If drd.IsDBNull(i) Then
                        Exit For
                    Else
                        SetPropertyValue(obj, objFldPropMap.PropertyName, drd.GetValue(i))
                    End If
                    Exit For
                End If
            Next
        Next

        Dim ChildrenExposerList As Array
        Dim objChildExposer As CChildObjectExposer
        Dim lst As ArrayList
        Dim objChildInstance As CDataEntity

        ' For each child exposer, the shared blank child instance is pointed at obj as its master
        ' and loads the rows whose foreign key equals obj.ID. It returns them to obj through
        ' AddChild. Each child's own load repeats this step, so nested levels load recursively.
        ChildrenExposerList = obj.ChildrenExposers

        ' UBound of an empty array is -1, so an entity with no child exposers skips this loop.
        For i = 0 To UBound(ChildrenExposerList)
            objChildExposer = ChildrenExposerList(i)

            ' The child property must return an ArrayList. It is cleared first so that a reload
            ' does not duplicate children.
            lst = CallByName(obj, objChildExposer.ChildPropertyName, CallType.Get)
            lst.Clear()
            objChildInstance = objChildExposer.ChildClassBlankInstance
            objChildInstance.SetMasterRelationShip(obj)
            objChildInstance.GetListOfChildrenForMaster()
        Next
    End Sub

    Private Sub SetReadonlyPropertyValue(ByRef obj As Object, _
                                         ByVal PropertyName As String, _
                                         ByVal Val As Object)
        ' Looks for a non-public instance method named _setreadonlyprop_ plus the property name,
        ' declared on obj's exact runtime type; for example, property Code needs
        ' _setreadonlyprop_Code(value). DeclaredOnly means a helper declared in a base class is
        ' not found, and when no method is found the value is dropped.
        Dim mi As MethodInfo = obj.GetType().GetMethod("_setreadonlyprop_" & PropertyName, BindingFlags.DeclaredOnly Or BindingFlags.Instance Or BindingFlags.NonPublic)
        If Not mi Is Nothing Then
            Dim args As Object() = {Val}
            mi.Invoke(obj, BindingFlags.InvokeMethod, Nothing, args, Nothing)
        End If
    End Sub

    Private Function IsDateStamp(ByVal fieldName As String) As Boolean
        ' Case-insensitive, so dt_stamp and DT_STAMP both count.
        Return fieldName.ToUpper = "DT_STAMP"
    End Function

    ''' <summary>
    ''' rowObject is either a DataRow or an ADODB Recordset, indexed late-bound by column name.
    ''' Read-only properties are skipped unless the column is DT_STAMP or the property carries
    ''' ALWriteReadOnlyPropToDBAttribute.
    ''' </summary>
    Private Sub SetRowObjectValues(ByVal rowObject As Object)
        Dim objVal As Object
        Dim blnForeignKeyFilled As Boolean = False
        For Each objFldPropMap As CFieldPropertyMap In mlstFldPropMappings

            If Not IsDateStamp(objFldPropMap.FieldName) And IsPropertyReadonly(objFldPropMap.PropertyName) And Not CanWriteReadonlyPropertyToDB(objFldPropMap.PropertyName) Then Continue For

            objVal = CallByName(Me, objFldPropMap.PropertyName, CallType.Get)
            If objFldPropMap.FieldName = ForeignKey Then blnForeignKeyFilled = True
            If objVal Is Nothing Then
                rowObject(objFldPropMap.FieldName) = DBNull.Value
            ElseIf objFldPropMap.FieldType = FieldTypeEnum.eDate Or _
                objFldPropMap.FieldType = FieldTypeEnum.eDateOnly Or _
                objFldPropMap.FieldType = FieldTypeEnum.eDateTime Then
                ' DateTime.MinValue is treated as unset: DT_STAMP gets the current time, and other
                ' date columns get DBNull. For example, an unset BirthDate is stored as NULL.
                If objVal = DateTime.MinValue Then
                    If IsDateStamp(objFldPropMap.FieldName) Then
                        Dim time As DateTime = Now
                        rowObject(objFldPropMap.FieldName) = time
                    Else
                        rowObject(objFldPropMap.FieldName) = DBNull.Value
                    End If
                Else
                    rowObject(objFldPropMap.FieldName) = objVal
                End If
            Else
                rowObject(objFldPropMap.FieldName) = objVal
            End If
        Next
        ' When no map covers the foreign key, its value comes from the property named by
        ' ForeignKeyProperty.
        If Not blnForeignKeyFilled And ForeignKeyProperty <> "" Then
            objVal = CallByName(Me, ForeignKeyProperty, CallType.Get)
            rowObject(ForeignKey) = objVal
        End If
    End Sub

    Private Sub InsertObjectIntoDB()

        Dim da As OleDbDataAdapter
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim dr As DataRow
        Dim strSql As String

        Dim db As CData
        db = New CData(mstrConnStr)

        ' where 1=0 returns no rows but gives the table's column schema, which supplies an empty
        ' row of the right shape.
        strSql = "select * from " & GetSafeTableName(mstrTableName) & " where 1=0"
        ' OLE DB path: the adapter's Update runs the parameterized insert, and HandleRowUpdated
        ' writes the new identity into the row before ID is read back from it.
        If db.ProviderType = "OLEDB" Then
            da = New OleDbDataAdapter(New OleDbCommand(strSql, db.Connection))
            da.Fill(ds)
            da.InsertCommand = GetInsertCommand()
            dt = ds.Tables(0)
            dr = dt.NewRow
            SetRowObjectValues(dr)
            dt.Rows.Add(dr)

            ' This must be assigned before da.Update, because HandleRowUpdated runs inside Update
            ' and uses it on the same connection.
            cmdGetIdentity = New OleDbCommand
            cmdGetIdentity.CommandText = "SELECT @@IDENTITY"
            cmdGetIdentity.Connection = db.Connection

            da.InsertCommand.Connection = db.Connection
            ' The handler must be attached before Update, or the row's ID column would not receive
            ' the new identity.
            AddHandler da.RowUpdated, AddressOf HandleRowUpdated
            da.Update(dt)

            meRecordState = RecordState.eUpdateable
            ' The table holds the single inserted row, whose ID column HandleRowUpdated has
            ' filled.
            ID = dt.Rows(0)(mstrIDField)
        End If

        ' ODBC path: a late-bound ADODB keyset recordset with optimistic locking adds the row. The
        ' ID is read from the recordset after Update. A provider type other than OLEDB or ODBC
        ' inserts nothing and leaves the state insertable.
        If db.ProviderType = "ODBC" Then
            ' These values match ADO's adOpenKeyset and adLockOptimistic constants.
            Dim adOpenKeyset As Long = 1
            Dim adLockOptimistic As Long = 3
            Dim objRecordSet As Object
            Dim objConnection As Object

            objConnection = CreateObject("ADODB.Connection")
            objRecordSet = CreateObject("ADODB.Recordset")

            objConnection.ConnectionString = mstrConnStr
            objConnection.Open()

            objRecordSet.Open(strSql, objConnection, adOpenKeyset, adLockOptimistic)
            objRecordSet.AddNew()
            SetRowObjectValues(objRecordSet)
            objRecordSet.Update()
            meRecordState = RecordState.eUpdateable
            ID = objRecordSet(mstrIDField).Value
            objRecordSet.Close()
            objRecordSet = Nothing
            objConnection.Close()
            objConnection = Nothing


        End If

    End Sub


    ''' <summary>
    ''' Writes one dataentityaudit row per mapped field: every field on insert, and on update only
    ''' fields whose value differs from the snapshot. Booleans are compared as 1 or 0 and enums as
    ''' Long. For example, a Double Price changing from 10 to 12.5 writes data_type F into column
    ''' val_float with action U. accesor_id is written as -1.
    ''' </summary>
    Private Sub UpdateAuditTrail(ByVal auditAction As AuditActionEnum)
        Dim dtmNow As DateTime = Now
        Dim db As New CData(mstrConnStr)
        Dim strSql As String
        Dim strFldVal As String = ""
        Dim strDataType As String = ""
        Dim strFldAct As String = ""
        Dim strTempPerm As String = ""
        Dim objOldVal As Object
        Dim blnIsDifferent As Boolean
        Dim lngAccesorID As Long
        Dim objVal As Object
        Dim objFieldPropMap As CFieldPropertyMap

        Select Case auditAction
            Case AuditActionEnum.eInsert
                strFldAct = "I"
            Case AuditActionEnum.eUpdate
                strFldAct = "U"
            Case AuditActionEnum.eDelete
                strFldAct = "D"
        End Select

        For Each objFieldPropMap In mlstFldPropMappings
            blnIsDifferent = False
            lngAccesorID = -1
            objVal = CallByName(Me, objFieldPropMap.PropertyName, CallType.Get)
            If Not objVal Is Nothing Then
                If TypeOf objVal Is Boolean Then
                    objVal = IIf(CType(objVal, Boolean), 1, 0)
                Else
                    If modFENVELIN.IsEnumValue(objVal) Then
                        objVal = CLng(objVal)
                    End If
                End If
            End If

            ' The update comparison needs a snapshot from a load or an earlier audit; without one,
            ' mclnEntityValuesForAudit is Nothing and this lookup fails.
            If auditAction = AuditActionEnum.eUpdate Then
                objOldVal = mclnEntityValuesForAudit(objFieldPropMap.PropertyName)
            End If

            If auditAction = AuditActionEnum.eInsert Then
                blnIsDifferent = True
            ElseIf objVal <> objOldVal Then
                blnIsDifferent = True
            End If

            If blnIsDifferent Then
                If objFieldPropMap.FieldType = FieldTypeEnum.eNumber Then


                    strFldVal = CData.SQLFormatVal(objVal, CData.SQLFormatEnum.eNumber, False)

                    Dim i As Integer
                    ' The data type letter comes from the property's declared type. Integer types,
                    ' their Nullable forms, Boolean, enums and nullable enums give N. Anything
                    ' else, such as Double or Decimal, gives F.
                    For i = 0 To mobjPropList.Length - 1
                        If mobjPropList(i).Name.ToUpper = objFieldPropMap.PropertyName.ToUpper Then
                            Select Case mobjPropList(i).PropertyType


                                Case GetType(Short), GetType(Integer), GetType(Long), GetType(UInt16), _
                                        GetType(UInt32), GetType(UInt64), _
                                        GetType(Nullable(Of Short)), GetType(Nullable(Of Integer)), GetType(Nullable(Of Long)), GetType(Nullable(Of UInt16)), _
                                        GetType(Nullable(Of UInt32)), GetType(Nullable(Of UInt64)), _
                                        GetType(Boolean)

                                    strDataType = "N"
                                    Exit For

                                Case Else
                                    ' For a Nullable(Of T), the first generic argument is T, so
                                    ' Nullable of an enum is counted as numeric.
                                    If mobjPropList(i).PropertyType.IsEnum OrElse (mobjPropList(i).PropertyType.IsGenericType AndAlso mobjPropList(i).PropertyType.GetGenericArguments()(0).IsEnum) Then
                                        strDataType = "N"
                                    Else
                                        strDataType = "F"
                                    End If
                                    Exit For
                            End Select
                        End If
                    Next

                End If

                If objFieldPropMap.FieldType = FieldTypeEnum.eDate Then
                    strFldVal = CData.SQLFormatVal(objVal, CData.SQLFormatEnum.eDate, False)
                    strDataType = "D"
                End If

                If objFieldPropMap.FieldType = FieldTypeEnum.eDateOnly Then
                    strFldVal = CData.SQLFormatVal(objVal, CData.SQLFormatEnum.eDateOnly, False)
                    strDataType = "D"
                End If

                If objFieldPropMap.FieldType = FieldTypeEnum.eDateTime Then
                    strFldVal = CData.SQLFormatVal(objVal, CData.SQLFormatEnum.eDateTime, False)
                    strDataType = "D"
                End If


                If objFieldPropMap.FieldType = FieldTypeEnum.eString Then
                    strFldVal = CData.SQLFormatVal(objVal, CData.SQLFormatEnum.eString, False)
                    strDataType = "S"
                End If


                ' Each data type letter selects the value column that receives the formatted
                ' value.
                If strDataType = "N" Then strTempPerm = "val_num"
                If strDataType = "F" Then strTempPerm = "val_float"
                If strDataType = "S" Then strTempPerm = "val_str"
                If strDataType = "D" Then strTempPerm = "val_date"

                strSql = "insert into dataentityaudit(tbl, fld, data_type, audit_date, accesor_id, entity_id, audit_action, " & strTempPerm & ")"
                ' Table and field names and the action letter are quoted literals. The date and
                ' the value come preformatted from SQLFormatVal.
                strSql &= String.Format(" values('{0}', '{1}', '{2}', {3}, {4}, {5}, '{6}', {7})" _
                    , mstrTableName, objFieldPropMap.FieldName, strDataType, CData.SQLFormatVal(dtmNow, CData.SQLFormatEnum.eDateTime, False), lngAccesorID, ID, strFldAct, strFldVal)

                ' Each changed field is written with its own ExecTransaction call.
                db.ExecTransaction(strSql)

            End If

        Next

        ' Re-snapshotting after an insert or update makes the next update compare against what was
        ' just saved.
        If auditAction <> AuditActionEnum.eDelete Then KeepEntityValuesForAudit()

    End Sub
#End Region

    ''' <summary>
    ''' Properties marked with ALRefreshDataEntityPropertyAfterInsertAttribute are read back from a
    ''' freshly loaded copy of the saved row and copied into this object. No database read happens
    ''' when no property is marked.
    ''' </summary>
    Private Sub RefreshRefreshablePropertiesAfterInsert()
        Dim propertiesToBeRefreshed As New ArrayList
        Dim refreshablePropertyAttributeObj As ALRefreshDataEntityPropertyAfterInsertAttribute()
        For i As Integer = 0 To mobjPropList.Length - 1
            refreshablePropertyAttributeObj = CType(mobjPropList(i).GetCustomAttributes(GetType(ALRefreshDataEntityPropertyAfterInsertAttribute), True), ALRefreshDataEntityPropertyAfterInsertAttribute())
            If refreshablePropertyAttributeObj.Length > 0 Then
                propertiesToBeRefreshed.Add(mobjPropList(i).Name)
            End If
        Next
        If propertiesToBeRefreshed.Count > 0 Then

            Dim theRecord As CDataEntity = GetNewInstance()
            theRecord.GetByID(Me.ID)
            Dim propertyName As String
            Dim propertyValue As Object
            For Each propertyName In propertiesToBeRefreshed
                propertyValue = CallByName(theRecord, propertyName, CallType.Get)
                SetPropertyValue(Me, propertyName, propertyValue)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Insert path: insert, refresh marked properties, audit, then save children. Children come
    ''' after the parent so the parent's new ID is known. Update path: throws when Updateable is
    ''' False, otherwise runs the UPDATE, audits and saves children. Each child inserts or updates
    ''' according to its own state.
    ''' </summary>
    Overridable Sub Save()

        If meRecordState = RecordState.eInsertable Then
            'insert
            InsertObjectIntoDB()
            RefreshRefreshablePropertiesAfterInsert()
            If IsAuditable Then UpdateAuditTrail(AuditActionEnum.eInsert)
            For Each objChildEntity As CDataEntity In mclnChildren
                ' For example, a parent that receives ID 17 sets each child's foreign key property
                ' to 17 before that child saves.
                CallByName(objChildEntity, objChildEntity.ForeignKeyProperty, CallType.Let, Me.ID)
                objChildEntity.Save()
            Next

        Else

            If Updateable Then
                Dim db As CData
                Dim strSql As String

                db = New CData(mstrConnStr)
                strSql = GetUpdateSQL()

                db.ExecTransaction(strSql)

                If IsAuditable Then UpdateAuditTrail(AuditActionEnum.eUpdate)

                For Each objChildEntity As CDataEntity In mclnChildren
                    CallByName(objChildEntity, objChildEntity.ForeignKeyProperty, CallType.Let, Me.ID)
                    objChildEntity.Save()
                Next

                ' Errors from closing the connection are swallowed so that a successful save is
                ' not reported as a failure.
                Dim ex As Exception

                Try
                    db.Connection.Close()

                Catch ex
                    ' no con needs to close ...
                End Try

            Else
                Throw New Exception("This object is not updateable")
            End If
        End If

    End Sub


    Public Sub HandleRowUpdated(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)
        'If the statement used to update a row creates a new row (an INSERT statement) and 
        'the command returns the new value of the identity column, use the RowUpdated event's 
        'Row property to update the appropriate value in the DataRow. If the update statement 
        'assigns the new value to the identity column, use the ReturnValue property to read 
        'the value and assign it to the appropriate column in the DataRow.

        If e.Status = UpdateStatus.Continue And e.StatementType = StatementType.Insert Then
            ' Runs once per inserted row during da.Update. It must use the same connection as the
            ' insert, which is why cmdGetIdentity shares db.Connection. The new key goes into the
            ' row's id column, and AcceptChanges keeps that assignment from counting as a
            ' pending change.
            e.Row(mstrIDField) = Integer.Parse(cmdGetIdentity.ExecuteScalar().ToString())
            e.Row.AcceptChanges()
        End If

    End Sub

    Function GetNewFilter() As CDataEntityFilter
        ' Returns a filter bound to this entity, which can be passed to GetListOf.
        GetNewFilter = New CDataEntityFilter(Me)
    End Function

    Function GetMinID() As Long
        Dim db As CData
        Dim strSql As String

        db = New CData(mstrConnStr)

        ' Smallest value in the ID column across the whole table, converted with CLng.
        strSql = "select min(" & GetSafeFieldName(mstrIDField) & ") FROM " & GetSafeTableName(mstrTableName)
        GetMinID = CLng(db.ExecuteScalar(strSql))
        db.DisConnect()
        db = Nothing

    End Function

    ''' <summary>
    ''' Returns the column MaxLength recorded for a mapped string property, matched
    ''' case-insensitively. It returns -2 when the property is unmapped or has no recorded size. The
    ''' first call triggers the schema read in StringPropertyFieldSizes.
    ''' </summary>
    Function GetStringPropertySize(ByVal propertyName As String) As Long

        Dim objFldPropMap As CFieldPropertyMap
        Dim strPropertyName As String
        Dim blnFound As Boolean

        GetStringPropertySize = -2
        blnFound = False

        For Each objFldPropMap In mlstFldPropMappings

            If objFldPropMap.PropertyName.ToUpper = propertyName.ToUpper Then
                For Each strPropertyName In Me.StringPropertyFieldSizes.AllKeys
                    If strPropertyName.ToUpper = propertyName.ToUpper Then
                        GetStringPropertySize = mclnStringFieldSizes(strPropertyName)
                        Exit For
                    End If
                Next
                If blnFound Then Exit For
            End If

        Next

    End Function

    Private ReadOnly Property StringPropertyFieldSizes() As Collections.Specialized.NameValueCollection
        Get

            Static blnReadFromDB As Boolean
            Dim db As CData
            Dim cols As DataColumn()
            Dim objFldPropMap As CFieldPropertyMap
            Dim intFldIndex As Int16
            Dim i As Int16

            ' The flag is set before reading, so if the schema read throws partway, later calls
            ' return what was collected without trying again. Only string maps whose field names
            ' match a schema column, ignoring case, are recorded.
            If Not blnReadFromDB Then
                blnReadFromDB = True

                db = New CData(mstrConnStr)
                cols = db.GetSchema_TableColumns(mstrTableName)
                For i = 0 To cols.Length - 1
                    For Each objFldPropMap In Me.mlstFldPropMappings
                        If objFldPropMap.FieldType = FieldTypeEnum.eString Then
                            If objFldPropMap.FieldName.ToUpper = cols(i).ColumnName.ToUpper Then mclnStringFieldSizes.Add(objFldPropMap.PropertyName, cols(i).MaxLength)
                        End If
                    Next
                Next
            End If

            Return mclnStringFieldSizes

        End Get
    End Property

    Public Sub DeleteCurrent()
        Dim db As CData
        Dim strSql As String
        db = New CData(mstrConnStr)

        ' The key value comes from the property named by the constructor's idProperty argument,
        ' not from ID. No audit row is written, children are not deleted and the state does not
        ' change.
        strSql = "DELETE FROM " & GetSafeTableName(mstrTableName) & _
                 " WHERE " & GetSafeFieldName(mstrIDField) & " = " & CallByName(Me, mstrIDProperty, CallType.Get)
        db.ExecTransaction(strSql)

        db.DisConnect()

        db = Nothing
    End Sub

    Overridable ReadOnly Property Count() As Long
        Get
            Dim db As CData
            Dim strSql As String

            db = New CData(mstrConnStr)

            ' Counts every row in the table without a filter, querying the database on each read.
            strSql = "SELECT COUNT (*) FROM " & GetSafeTableName(mstrTableName)

            Count = CLng(db.ExecuteScalar(strSql))

            db.DisConnect()
            db = Nothing

        End Get
    End Property

    ''' <summary>
    ''' Reads the row with the given id into a new instance with IsNewRecord True, so the copy keeps
    ''' ID 0 and insertable state, and saving it adds a new row. Returns Nothing when no row
    ''' matches.
    ''' </summary>
    Public Function GetNewClonedInstance(ByVal id As Long) As CDataEntity
        Dim blnFound As Boolean
        Dim drd As IDataReader
        Dim db As CData
        Dim strSQL As String

        db = New CData(mstrConnStr)

        strSQL = "select * from " & GetSafeTableName(mstrTableName) & " where " & GetSafeFieldName(mstrIDField) & " = " & id
        drd = db.GetDataReader(strSQL)
        If drd.Read Then
            blnFound = True
            'populating common fields
            GetNewClonedInstance = CType(Me.GetNewInstance(), CDataEntity)
            PopulateObjectFromRecord(drd, GetNewClonedInstance, True)
        End If

        db.Connection.Close()
        db = Nothing

    End Function

End Class
