' Represents one row of the simple_schedule table as a CDataEntity, mapping its columns to typed
' properties so the base class can load and save it. RequiresRun uses the hour list, the day list
' and LastRequested to decide whether a run is due now. SendInstanceForRun then submits the report
' through CReportManager and saves the new request. The order matters because SendInstanceForRun
' persists the LastRequested value that RequiresRun compares against, so the same hour slot does
' not fire twice.
Imports FENVELIN
Imports VB = Microsoft.VisualBasic

Public Class ALSchedule
    Inherits CDataEntity

    ''' <summary>
    ''' Numeric codes stored in the output_format column and passed to Reports_RunReport; no member
    ''' has the value zero.
    ''' </summary>
    Public Enum eSupportedOutputFormats
        eXLS = 1
        eHTM = 2
        eMHT = 3
        eSLK = 4
        eXML = 5
        eCSV = 6
        eCAB = 7
        ePDF = 8
        eXLSX = 9
        eXLSM = 10
        eXLSB = 11
        eGZIP = 12
        eXLSOnlyCAB = 13
    End Enum

    Private mstrName As String = ""
    Private mlngReportId As Long
    Private mstrParameterString As String
    Private mstrRunAtHours As String
    Private mstrRunOnDays As String
    Private mdtLastRequested As Date
    Private mlngLastRequestId As Long
    Private mlngDisabled As Long
    Private mlngDisablementType As Long
    Private mlngOutputFileFormatId As eSupportedOutputFormats

    Property Name As String
        Get
            Name = mstrName
        End Get

        Set(ByVal value As String)

            mstrName = value
        End Set
    End Property

    Property ReportId As Long
        Get
            ReportId = mlngReportId
        End Get

        Set(ByVal value As Long)

            mlngReportId = value
        End Set
    End Property

    Property ParameterString As String
        Get
            ParameterString = mstrParameterString
        End Get

        Set(ByVal value As String)

            mstrParameterString = value
        End Set
    End Property

    Property RunAtHours As String
        Get
            RunAtHours = mstrRunAtHours
        End Get

        Set(ByVal value As String)

            mstrRunAtHours = value
        End Set
    End Property

    Property RunOnDays As String
        Get
            RunOnDays = mstrRunOnDays
        End Get

        Set(ByVal value As String)

            mstrRunOnDays = value
        End Set
    End Property

    Property LastRequested As Date
        Get
            LastRequested = mdtLastRequested
        End Get

        Set(ByVal value As Date)

            mdtLastRequested = value
        End Set
    End Property

    Property LastRequestId As Long
        Get
            LastRequestId = mlngLastRequestId
        End Get

        Set(ByVal value As Long)

            mlngLastRequestId = value
        End Set
    End Property

    Property Disabled As Long
        Get
            Disabled = mlngDisabled
        End Get

        Set(ByVal value As Long)

            mlngDisabled = value
        End Set
    End Property

    Property DisablementType As Long
        Get
            DisablementType = mlngDisablementType
        End Get

        Set(ByVal value As Long)

            mlngDisablementType = value
        End Set
    End Property

    Property OutputFileFormatId As eSupportedOutputFormats
        Get
            OutputFileFormatId = mlngOutputFileFormatId
        End Get

        Set(ByVal value As eSupportedOutputFormats)

            mlngOutputFileFormatId = value
        End Set
    End Property

    ''' <summary>
    ''' No child, foreign or master relations are set up, so the schedule works as a standalone row.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub

    Public Overrides Function GetNewInstance() As Object
        GetNewInstance = New ALSchedule(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    ''' <summary>
    ''' Binds each database column to its property name and SQL format, which the base class uses
    ''' when it reads and writes the row.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("name", "Name", CData.SQLFormatEnum.sqlString)
        AddFieldPropertyMap("report_id", "ReportId", CData.SQLFormatEnum.sqlNumeric)
        AddFieldPropertyMap("sched_parameters", "ParameterString", CData.SQLFormatEnum.sqlString)
        AddFieldPropertyMap("sched_hours", "RunAtHours", CData.SQLFormatEnum.sqlString)
        AddFieldPropertyMap("sched_days", "RunOnDays", CData.SQLFormatEnum.sqlString)
        AddFieldPropertyMap("last_requested_run", "LastRequested", CData.SQLFormatEnum.sqlDate)
        AddFieldPropertyMap("last_request_id", "LastRequestId", CData.SQLFormatEnum.sqlNumeric)
        AddFieldPropertyMap("disabled", "Disabled", CData.SQLFormatEnum.sqlNumeric)
        AddFieldPropertyMap("diable_type", "DisablementType", CData.SQLFormatEnum.sqlNumeric)
        AddFieldPropertyMap("output_format", "OutputFileFormatId", CData.SQLFormatEnum.sqlNumeric)


    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
    End Function

    Sub New(ByVal ConnectionString As String)

        MyBase.New("simple_schedule", "id", "ID", ConnectionString, True)
    End Sub

    Public Sub SendInstanceForRun()
        Dim lngRequestID As Long
        Dim objReports As CReportManager = New CReportManager(ConnectionString)
        Dim lngOutputFormat As eSupportedOutputFormats = eSupportedOutputFormats.eXLS

        Try

            With Me

                'Default to Excel if not set
                Try
                    ' A schedule whose format was never set holds zero, which is not an enum
                    ' member, so it falls back to XLS.
                    If .OutputFileFormatId = 0 Then
                        lngOutputFormat = eSupportedOutputFormats.eXLS
                    Else
                        lngOutputFormat = .OutputFileFormatId
                    End If
                Catch ex As Exception
                End Try

                ' A missing or empty parameter string is passed as an empty string, and the
                ' returned request id is stored on the row below.
                lngRequestID = objReports.Reports_RunReport(.ReportId, "", "", lngOutputFormat, IIf(String.IsNullOrEmpty(.ParameterString), "", .ParameterString), "", "")
                ' LastRequested is set before Save so that it is persisted, and later RequiresRun
                ' calls then treat every hour slot up to this moment as handled.
                .LastRequested = Now()
                .LastRequestId = lngRequestID
                .Save()
            End With
        Catch ex As Exception

            Throw ex
        Finally
            objReports = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when one of today's hour slots has passed since the last request. For example,
    ''' with RunAtHours "6,18", the time 19:30 and LastRequested yesterday at 18:00, the 06:00 slot
    ''' is later than the last request and earlier than now, so the result is True. After a run at
    ''' 19:30 is recorded, both slots are earlier than LastRequested and the function falls through
    ''' to its default of False.
    ''' </summary>
    Function RequiresRun() As Boolean

        Dim arrRunOnDays() As String = Split(RunOnDays, ",")
        Dim arrRunAtHours() As String = Split(RunAtHours, ",")
        Dim datNextRunAt As Date

        ' With no hours listed, the schedule never fires, whatever the day list says.
        If String.IsNullOrEmpty(RunAtHours) Then
            Return False
        End If

        ' Today's day name is cut to three upper-case letters, so RunOnDays entries must look like
        ' MON or TUE. An empty day list allows every day.
        If modCommonExtensions.IsIn(arrRunOnDays, Now.DayOfWeek.ToString().ToUpper().Substring(0, 3)) Or _
            String.IsNullOrEmpty(RunOnDays) Then

            For i As Long = arrRunAtHours.GetLowerBound(0) To arrRunAtHours.GetUpperBound(0)

                ' Each hour entry becomes that hour on today's date at minute zero, and CInt
                ' throws on a non-numeric entry.
                datNextRunAt = New Date(Now().Year, Now().Month, Now().Day, CInt(arrRunAtHours(i)), 0, 0)

                ' Both comparisons are strict, so a slot exactly equal to LastRequested or to the
                ' current time does not trigger a run.
                If datNextRunAt > LastRequested And datNextRunAt < Now() Then

                    Return True
                End If
            Next
        End If

    End Function
End Class
