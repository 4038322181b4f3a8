' Maps a row of process_steps to a node in a tree of steps. Each step carries its own
' FunctionalGUID and, unless it is a root, the FunctionalGUID of its parent. Children are found by
' searching for rows whose ParentFunctionalGUID equals this step's FunctionalGUID, so the GUIDs,
' not the id column, define the tree.
Imports FENVELIN.CData

Public Class ALProcessStep
    Inherits FENVELIN.CDataEntity

	Private mstrName As String = ""
	Private mstrDescription As String
    Private mstrFunctionalGUID As String
    Private mdtLastProcessed As DateTime
    Private mstrParentFunctionalGUID As String
	Private mstrDefinitionType As String
    Private mlngStatus As Long

	Public Sub New(ByVal ConnectionString As String)
		MyBase.New("process_steps", "id", "ID", ConnectionString, True)

	End Sub

	Public Property Name() As String
		Get
			Return mstrName
		End Get
		Set(ByVal Value As String)
			mstrName = Value
		End Set
	End Property

	Public Property Description() As String
		Get
			Return mstrDescription
		End Get
		Set(ByVal Value As String)
			mstrDescription = Value
		End Set
	End Property

	Public Property FunctionalGUID() As String
		Get
			Return mstrFunctionalGUID
		End Get
		Set(ByVal Value As String)
            mstrFunctionalGUID = Value
		End Set
	End Property

    Public Property ParentFunctionalGUID() As String
        Get
            Return mstrParentFunctionalGUID
        End Get
        Set(ByVal Value As String)
            mstrParentFunctionalGUID = Value
        End Set
    End Property

    Public Property Status() As Long
        Get
            Return mlngStatus
        End Get
        Set(ByVal Value As Long)
            mlngStatus = Value
        End Set
    End Property

    Public Property LastProcessed() As DateTime
        Get
            Return mdtLastProcessed
        End Get
        Set(ByVal Value As DateTime)
            mdtLastProcessed = Value
        End Set
    End Property

	''' <summary>
	''' Only Nothing counts as having no parent; a step whose parent value is an empty string is
	''' still treated as a child.
	''' </summary>
	Public ReadOnly Property IsTopLevelNode() As Boolean
		Get
            Return ParentFunctionalGUID Is Nothing
		End Get
	End Property

    ''' <summary>
    ''' Builds the two-by-one search array that GetSearchedListOf takes: row 0 holds the property
    ''' name and row 1 the value to match, here this step's own FunctionalGUID.
    ''' </summary>
    Public Function GetListOfChilren() As ArrayList
        Dim oW(1, 0) As Object
        oW(0, 0) = "ParentFunctionalGUID"
        oW(1, 0) = Me.FunctionalGUID
        Return GetSearchedListOf(oW)
    End Function

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub

	Public Overrides Function GetNewInstance() As Object
		Return New ALProcessStep(ConnectionString)
	End Function

	Protected Overrides Sub SetChildObjectExposers()

	End Sub

	''' <summary>
	''' functional_guid and parent_functional_guid hold the links that GetListOfChilren and
	''' IsTopLevelNode rely on.
	''' </summary>
	Protected Overrides Sub SetFieldPropertyMappings()

		AddFieldPropertyMap("name", "Name", SQLFormatEnum.StringFormat)
		AddFieldPropertyMap("description", "Description", SQLFormatEnum.StringFormat)
		AddFieldPropertyMap("functional_guid", "FunctionalGUID", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("parent_functional_guid", "ParentFunctionalGUID", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("Status", "status", SQLFormatEnum.NumberFormat)
        AddFieldPropertyMap("last_processed", "LastProcessed", SQLFormatEnum.DateFormat)

	End Sub

	Protected Overrides Sub SetForeignObjectExposers()

	End Sub

	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

	End Function
End Class
