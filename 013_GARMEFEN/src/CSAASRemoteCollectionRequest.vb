' Represents one row of the remote_data_collection_rq table, whose Status takes values from
' eWorkFlowStatus stored as a number. Properties map onto named columns and onto generic extra_*
' columns. GetListOfReadyForCollection joins this table to the request table to find rows at the
' eCollectionActioned stage whose request already has an output file.
Imports System.Collections
Imports FENVELIN
Imports FENVELIN.CData

Public Class CSAASRemoteCollectionRequest
    Inherits CDataEntity

	''' <summary>
	''' Name starts as an empty string, while the other string fields start as Nothing.
	''' </summary>
	Private mstrName As String = ""

	Private mstrEmailTo As String
	Private mstrRequestor As String
    Private mlngStatus As Long
	Private mstrReturnEmail As String
	Private mstrPostURL As String
	Private mstrETLGuid As String
	Private mlngETLRequestID As Long
	Private mstrReturnFolder As String
	Private mstrDeliveryPassword As String
	Private mstrRequestorSerialNumber As String
	Private mlngRequestorSolutionID As Long
	Private mstrDescription As String

	Public Sub New(Optional ByVal ConnectionString As String = "")
		MyBase.New("remote_data_collection_rq", "id", "ID", New CSAASDB(ConnectionString).ConnectionString, True)
	End Sub

	Public Property Name() As String
		Get
			Name = mstrName
		End Get
		Set(ByVal Value As String)
			mstrName = Value
		End Set
	End Property


	Public Property EmailTo() As String
		Get
			EmailTo = mstrEmailTo
		End Get
		Set(ByVal Value As String)
			mstrEmailTo = Value
		End Set
	End Property


	Public Property ReturnEmail() As String
		Get
			ReturnEmail = mstrReturnEmail
		End Get
		Set(ByVal Value As String)
			mstrReturnEmail = Value
		End Set
	End Property


	Public Property Requestor() As String
		Get
			Requestor = mstrRequestor
		End Get
		Set(ByVal Value As String)
			mstrRequestor = Value
		End Set
	End Property

    ''' <summary>
    ''' Holds an eWorkFlowStatus value stored as a Long; the property itself accepts any number.
    ''' </summary>
    Public Property Status() As Long
        Get
            Status = mlngStatus
        End Get
        Set(ByVal Value As Long)
            mlngStatus = Value
        End Set
    End Property

	Public Property ETLRequestID() As Long
		Get
			ETLRequestID = mlngETLRequestID
		End Get
		Set(ByVal Value As Long)
			mlngETLRequestID = Value
		End Set
	End Property


	Public Property PostURL() As String
		Get
			PostURL = mstrPostURL
		End Get
		Set(ByVal Value As String)
			mstrPostURL = Value
		End Set
	End Property


	Public Property ETLGuid() As String
		Get
			ETLGuid = mstrETLGuid
		End Get
		Set(ByVal Value As String)
			mstrETLGuid = Value
		End Set
	End Property


	Public Property ReturnFolder() As String
		Get
			ReturnFolder = mstrReturnFolder
		End Get
		Set(ByVal Value As String)
			mstrReturnFolder = Value
		End Set
	End Property


	Public Property DeliveryPassword() As String
		Get
			DeliveryPassword = mstrDeliveryPassword
		End Get
		Set(ByVal Value As String)
			mstrDeliveryPassword = Value
		End Set
	End Property


	Public Property RequestorSerialNumber() As String
		Get
			RequestorSerialNumber = mstrRequestorSerialNumber
		End Get
		Set(ByVal Value As String)
			mstrRequestorSerialNumber = Value
		End Set
	End Property


	Public Property RequestorSolutionID() As Long
		Get
			RequestorSolutionID = mlngRequestorSolutionID
		End Get
		Set(ByVal Value As Long)
			mlngRequestorSolutionID = Value
		End Set
	End Property


	Public Property Description() As String
		Get
			Description = mstrDescription
		End Get
		Set(ByVal Value As String)
			mstrDescription = Value
		End Set
	End Property

	Public Overrides Sub AddChild(ByVal obj As Object)
		
	End Sub

	''' <summary>
	''' Keeps this instance's resolved ConnectionString, so new rows use the same database.
	''' </summary>
	Public Overrides Function GetNewInstance() As Object
		Return New CSAASRemoteCollectionRequest(Me.ConnectionString)
		
	End Function

	Protected Overrides Sub SetChildObjectExposers()
		
	End Sub

	''' <summary>
	''' Several properties sit in columns with other names. Name is stored in contact_name, and
	''' DeliveryPassword, RequestorSerialNumber and Description in extra_txt_1 to extra_txt_3.
	''' RequestorSolutionID is stored in extra_lng_1, so raw queries must use these column names.
	''' </summary>
	Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("contact_name", "Name", SQLFormatEnum.sqlString)

        AddFieldPropertyMap("status", "Status", SQLFormatEnum.sqlNumber)

        AddFieldPropertyMap("requestor", "Requestor", SQLFormatEnum.sqlString)

		AddFieldPropertyMap("email", "EmailTo", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("return_email", "ReturnEmail", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("post_url", "PostURL", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("etl_guid", "ETLGuid", SQLFormatEnum.sqlString)
		' The request_id column behind ETLRequestID is the key GetListOfReadyForCollection joins
		' to request.id.
		AddFieldPropertyMap("request_id", "ETLRequestID", SQLFormatEnum.sqlNumber)
		AddFieldPropertyMap("return_folder", "ReturnFolder", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("extra_txt_1", "DeliveryPassword", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("extra_txt_2", "RequestorSerialNumber", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("extra_txt_3", "Description", SQLFormatEnum.sqlString)
		AddFieldPropertyMap("extra_lng_1", "RequestorSolutionID", SQLFormatEnum.sqlNumber)
	End Sub

	Protected Overrides Sub SetForeignObjectExposers()
		
	End Sub

	Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
		
	End Function


	''' <summary>
	''' Values are spaced rather than consecutive: 0, 1, 3, 5 and 7 for the normal stages and 100 to
	''' 103 for failures. Compare against the named members rather than counting steps.
	''' </summary>
	Public Enum eWorkFlowStatus
		eCreated = CInt(0)
		eSentCollectionRq = CInt(1)
		eCollectionActioned = CInt(3)
		eCollectionReturnEmailed = CInt(5)
		eColected = CInt(7)
		eInvalidETL = CInt(100)
		eInvalidErrorEmailingToClient = CInt(101)
		eInvalidErrorEmailingReturn = CInt(102)
		eInvalidError = CInt(103)
	End Enum


	''' <summary>
	''' Builds a CData on this entity's connection and returns GetDataArrayList's result for the
	''' query below. Concatenating eCollectionActioned with &amp; yields its numeric text, so the
	''' filter reads rdc.status = 3.
	''' </summary>
	Public Function GetListOfReadyForCollection() As ArrayList
		Dim clsData As CData
		Dim arrCollection As ArrayList
		
		clsData = New CData(Me.ConnectionString)
		arrCollection = New ArrayList
        ' The inner join drops rows whose request_id has no matching request. The OutPutFile test
        ' keeps only requests that have an output file, and each returned row carries every rdc
        ' column plus rq.OutputFile.
        Return clsData.GetDataArrayList("SELECT rdc.*, rq.OutputFile FROM remote_data_collection_rq rdc INNER JOIN request rq ON rdc.request_id = rq.id WHERE rdc.status = " & CSAASRemoteCollectionRequest.eWorkFlowStatus.eCollectionActioned & " AND rq.OutPutFile IS NOT NULL")
    End Function

	
End Class
