' Maps a row of cost_code_dim to Code and Name and adds a combined display string; the table's key
' is the code column carried by the Code property.
Imports FENVELIN.CData
Public Class ALLedgerFact
    Inherits FENVELIN.CDataEntity

    Private mstrCode As String
    Private mstrName As String = ""

    Public Property Code() As String
        Get
            Return mstrCode
        End Get
        Set(ByVal Value As String)
            mstrCode = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

	    ''' <summary>
	    ''' Joins code and name with a spaced dash, so Code 4100 and Name Sales give 4100 - Sales;
	    ''' with Code unset, the result starts with the separator.
	    ''' </summary>
	    Public ReadOnly Property CodeAndName() As String
		Get
			Return mstrCode & " - " & mstrName
		End Get
    End Property

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New ALLedgerFact(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("code", "Code", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("name", "Name", SQLFormatEnum.StringFormat)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

    Public Sub New(ByVal ConnectionString As String)
        ' Unlike the id-keyed entities, the key here is the code column mapped to the Code
        ' property.
        MyBase.New("cost_code_dim", "code", "Code", ConnectionString, True)

    End Sub
End Class
