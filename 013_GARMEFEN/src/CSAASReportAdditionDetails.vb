' Stores per-report settings in saas_report_additionaldetail: the report id and an average run
' time in seconds. GetByReportID is the lookup path; it filters on FKReportID through a fresh
' instance and returns the first match.
Imports FENVELIN

''' <summary>
''' holds additional configuration details for for a report
''' </summary>
''' <remarks></remarks>
Public Class CSAASReportAdditionDetails : Inherits CDataEntity

    Private mlngReportID As Long
    Private mlngAvgRunTimeSecs As Long

    Public Property FKReportID() As Long
        Get
            FKReportID = mlngReportID
        End Get
        Set(ByVal Value As Long)
            mlngReportID = Value
        End Set
    End Property

    Public Property AverageRunTimeSecs() As Long
        Get
            AverageRunTimeSecs = mlngAvgRunTimeSecs
        End Get
        Set(ByVal Value As Long)
            mlngAvgRunTimeSecs = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses a fresh instance rather than Me, so the caller's own fields neither affect nor receive
    ''' the result. Returns the first row in list order when several rows share the report id, and
    ''' Nothing when none does, so callers must check for Nothing.
    ''' </summary>
    Public Function GetByReportID(ByVal reportID As Long) As CSAASReportAdditionDetails
        Dim objAdditionalDetails As New CSAASReportAdditionDetails
        Dim flt As CDataEntityFilter = objAdditionalDetails.GetNewFilter()
        flt.AddExpression _
            (Nothing, _
             New CDataEntityProperty("FKReportID"), _
             New CDEExprOperator(CDEExprOperator.Types.EQUAL), _
             reportID _
         )

        Dim coll As ArrayList = objAdditionalDetails.GetListOf(flt)

        If coll.Count > 0 Then
            objAdditionalDetails = CType(coll(0), CSAASReportAdditionDetails)
        Else
            objAdditionalDetails = Nothing
        End If

        Return objAdditionalDetails
    End Function

    Public Overrides Sub AddChild(obj As Object)

    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASReportAdditionDetails
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("fk_report_id", "FKReportID", CData.SQLFormatEnum.SQL_INTEGER)
        AddFieldPropertyMap("average_runtime_secs", "AverageRunTimeSecs", CData.SQLFormatEnum.SQL_INTEGER)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    ''' <summary>
    ''' The body is empty, so no master relation is kept and Nothing is returned.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

    Public Sub New()
        MyBase.New("saas_report_additionaldetail", "id", "ID", CType(New GARMEFEN.CSAASDB(String.Empty), GARMEFEN.CSAASDB).ConnectionString, True)
    End Sub


End Class
