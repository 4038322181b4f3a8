' Maps the saas_language table, keyed on its id column, to a data entity whose one mapped field,
' name, is exposed as the Name property and formatted as an SQL string.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System

Public Class CLanguage
	Inherits FENVELIN.CDataEntity

	Private mstrName As String

	Public Property Name() As Object
		Get
			Name = mstrName
		End Get
		Set(ByVal Value As Object)
			mstrName = Value
		End Set
	End Property

	Public Sub New()
		MyBase.New("saas_language", "id", "ID", New CSAASDB("").ConnectionString, True)
	End Sub

	Protected Overrides Sub SetFieldPropertyMappings()
		AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.sqlString)
	End Sub

	''' <summary>
	''' Returns a fresh, empty CLanguage on each call.
	''' </summary>
	Public Overrides Function GetNewInstance() As Object
		GetNewInstance = New CLanguage
	End Function

	''' <summary>
	''' Stores the value as the master relation and always returns Nothing.
	''' </summary>
	Public Overrides Function SetMasterRelationShip(ByVal masterRelationValue As Object) As Object
		MasterRelation = masterRelationValue
		SetMasterRelationShip = Nothing
	End Function


	Protected Overrides Sub SetForeignObjectExposers()
	End Sub

	Protected Overrides Sub SetChildObjectExposers()

	End Sub

	Public Overrides Sub AddChild(ByVal obj As Object)
	End Sub
End Class
