Imports FENVELIN

Public Class CSAASRequest
    Inherits FENVELIN.CDataEntity
    Private mlngStatus As Long
    Private mstrName As String = ""
    Private mlngReportID As Long
    Private mstrExecutionStatus As String


    Public Property Status() As Long
        Get
            Return mlngStatus
        End Get
        Set(ByVal Value As Long)
            mlngStatus = Value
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

    Public Property ReportID() As Long
        Get
            Return mlngReportID
        End Get
        Set(ByVal Value As Long)
            mlngReportID = Value
        End Set
    End Property

    Public Property ExecutionStatus() As String
        Get
            Return mstrExecutionStatus
        End Get
        Set(ByVal Value As String)
            mstrExecutionStatus = Value
        End Set
    End Property

    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New CSAASRequest(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.eText)
        AddFieldPropertyMap("status", "Status", CData.SQLFormatEnum.eNumber)
        AddFieldPropertyMap("ReportID", "ReportID", CData.SQLFormatEnum.eNumber)
        AddFieldPropertyMap("ExecutionStatus", "ExecutionStatus", CData.SQLFormatEnum.eText)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function
    Public Sub New(Optional ByVal ConnectionString As String = "")
        MyBase.New("request", "id", "ID", New CSAASDB(ConnectionString).ConnectionString, True)
    End Sub
    Public ReadOnly Property ReportStatuses() As String()
        Get
            Dim arrMainStatuses As String()
            Dim arrLineStatuses As String()
            Dim arrReties() As String = Nothing
            Dim structReporterResponse() As String
            Dim ResponseType As String
            Dim structCurrentLine() As String
            Dim fieldLoop As Integer
            Dim hasTabChars As Boolean = False
            ' Go through each of the line entries that have been stored away in the database

            arrMainStatuses = If(ExecutionStatus, "").Split("|")

            hasTabChars = (InStr(ExecutionStatus, vbTab) > 0)
            For itrMainStatus As Integer = arrMainStatuses.GetLowerBound(0) To arrMainStatuses.GetUpperBound(0)
                ResponseType = ""


                If hasTabChars Then
                    ' Split each of those entries by a Tab, as all components are tab serparated and the response section is bracketed
                    arrLineStatuses = arrMainStatuses(itrMainStatus).Split(vbTab)
                    ' Check if we have the correct number of fields.  If not the ignore the line.
                    If arrLineStatuses.GetUpperBound(0) >= 2 Then
                        ' Go throguh each of the fields
                        ' If the line is equivalent to a  repoprter response bracket then evaluate its value which is the 
                        ' Part in brackets and get the responses
                        If arrLineStatuses(1) = "REP STATUS" Then
                            ResponseType = arrLineStatuses(2)
                            ' Else ignore the line ( this embraces lines not of the right format and the normal time stamped lines)
                        End If
                    End If
                Else
                    ResponseType = arrMainStatuses(itrMainStatus)
                End If
                'make it cater for multi-table statuses coming from csRepManager.dll
                If ResponseType <> String.Empty Then
                    If arrReties Is Nothing Then
                        ReDim arrReties(0)
                    Else
                        ReDim Preserve arrReties(UBound(arrReties) + 1)
                    End If
                    arrReties(UBound(arrReties)) = Replace(ResponseType, vbCrLf, "")
                End If
            Next
            Return arrReties
        End Get
    End Property
    Public ReadOnly Property ProgressPercentage() As Int16
        Get
            Dim oReport As New CSAASReport("")
            Dim intProgress As Int16 = 0

            Dim lastprogresspoint As Int16 = -1
            Dim lastConfirmedProgressPoint As Int16 = -1
            'get all reportstatuses
            If Not ReportStatuses Is Nothing Then
                oReport.GetByID(Me.ReportID)
                ' go through each status and compare against values from reporttype enumeration
                'this is the stuff in brackets in a Reponse From Reporter
                For statusloop As Integer = ReportStatuses.GetLowerBound(0) To ReportStatuses.GetUpperBound(0)
                    If lastprogresspoint = -1 Then
                        lastprogresspoint = oReport.ReportEstimatedSteps.GetLowerBound(0)

                    End If

                    For enumloop As Int16 = lastprogresspoint To oReport.ReportEstimatedSteps.GetUpperBound(0)
                        ' Matches the last reportEstimatedStep, so mark the position 
                        If ReportStatuses(statusloop) = oReport.ReportEstimatedSteps(enumloop) Then
                            lastConfirmedProgressPoint = enumloop
                            ' Found a pending match so start from the item after, next time 
                            lastprogresspoint = lastConfirmedProgressPoint + 1
                            Exit For
                        End If

                    Next

                Next


                If oReport.ReportEstimatedSteps.Length > 0 Then
                    intProgress = (lastConfirmedProgressPoint + 1) / oReport.ReportEstimatedSteps.Length * 100
                End If
            End If


            Return intProgress
        End Get

    End Property

End Class
