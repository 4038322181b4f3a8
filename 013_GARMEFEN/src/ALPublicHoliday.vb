' Maps holiday rows (name, day, month, years) from a table whose name the caller supplies, so one
' class can serve several holiday tables. The constructor sets all four field-name and table-name
' wrapper characters to the double quote. It also keeps the table name so that GetNewInstance
' builds further objects bound to the same table.
Imports FENVELIN.CData

Public Class ALPublicHoliday
    Inherits FENVELIN.CDataEntity

	Private mstrName As String = ""
    Private mlngDay As Long
    Private mlngMonth As Long
    Private mstrYears As String
    ''' <summary>
    ''' Kept only for GetNewInstance; without it, new instances could not be bound to the caller's
    ''' table.
    ''' </summary>
    Private mstrTableName As String

    Public Sub New(ByVal ConnectionString As String, ByVal TableName As String)
        MyBase.New(TableName, "id", "ID", ConnectionString, True)
        ' Chr(34) is the double quote character, used for both field names and the table name.
        Me.FieldNameSafeWrapperLeftChar = Chr(34)
        Me.FieldNameSafeWrapperRightChar = Chr(34)
        Me.TableNameSafeWrapperLeftChar = Chr(34)
        Me.TableNameSafeWrapperRightChar = Chr(34)
        mstrTableName = TableName

    End Sub

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    Public Property Day() As Long
        Get
            Return mlngDay
        End Get
        Set(ByVal Value As Long)
            mlngDay = Value
        End Set
    End Property

    ''' <summary>
    ''' Years is free text held as a string; nothing here parses or checks it.
    ''' </summary>
    Public Property Years() As String
        Get
            Return mstrYears
        End Get
        Set(ByVal Value As String)
            mstrYears = Value
        End Set
    End Property

    Public Property Month() As Long
        Get
            Return mlngMonth
        End Get
        Set(ByVal Value As Long)
            mlngMonth = Value
        End Set
    End Property

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub


	Public Overrides Function GetNewInstance() As Object
        Return New ALPublicHoliday(ConnectionString, mstrTableName)
	End Function

	Protected Overrides Sub SetChildObjectExposers()

	End Sub

	Protected Overrides Sub SetFieldPropertyMappings()

		AddFieldPropertyMap("name", "Name", SQLFormatEnum.StringFormat)
		AddFieldPropertyMap("day", "Day", SQLFormatEnum.NumberFormat)
        AddFieldPropertyMap("month", "Month", SQLFormatEnum.NumberFormat)
        AddFieldPropertyMap("years", "Years", SQLFormatEnum.StringFormat)

	End Sub

	Protected Overrides Sub SetForeignObjectExposers()

	End Sub

	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

	End Function

End Class
