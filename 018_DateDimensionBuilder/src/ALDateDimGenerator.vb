' Fills a date dimension table with one row per day over a run of whole years, building each
' INSERT as literal SQL text. The constructor stores the settings and Generate does all the work.
' Generate first makes sure the table exists, dropping it first when asked, with the create script
' taken from resources by mode and table name. It then numbers new ids after the table's current
' maximum and walks each yearly period one day at a time, updating a progress form as it goes.
' Last, it runs the two holiday scripts, but only when the holiday table exists.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms

Public Class ALDateDimGenerator

    Private mstrConnectionString As String
    Private mstrTableName As String
    Private mdtStartDate As Date
    Private mdtEndDate As Date
    Private mlngFinYearStartMonth As Long
    Private mblnDropAndRecreateTable As Boolean
    Private mblnUpdateRecords As Boolean
    Private mlngYearsTogenerate As Long
    Private mstrPublicHolidayTableName As String
    ''' <summary>
    ''' Chooses both the create script and how the date literal is written in each INSERT.
    ''' </summary>
    Private mblnSQLServerMode As Boolean

    ''' <summary>
    ''' Only stores the values; nothing touches the database until Generate is called.
    ''' </summary>
    Public Sub New(ByVal ConnectionString As String, ByVal TableName As String, ByVal StartDate As Date, ByVal Years As Long, ByVal DropAndRecreateTable As Boolean, ByVal UpdateRecords As Boolean, ByVal PublicHolidayTableName As String, ByVal SQLServerMode As Boolean)
        mstrConnectionString = ConnectionString
        mstrTableName = TableName
        mdtStartDate = StartDate
        mlngYearsTogenerate = Years
        mblnDropAndRecreateTable = DropAndRecreateTable
        mblnUpdateRecords = UpdateRecords
        mstrPublicHolidayTableName = PublicHolidayTableName
        mblnSQLServerMode = SQLServerMode
    End Sub

    Public Sub Generate()
        ' Declared outside the Try so the Finally block can dispose it even when table setup
        ' throws before it is created.
        Dim mobjProgressBar As IXTABEX.frmProBar

        Dim mobjData As New FENVELIN.CData(mstrConnectionString)

        Dim mdtDate As Date
        Dim mdtDate2 As Date
        Dim mlngDayOfYear As Long
        Dim mlngMonthOfYear As Long
        Dim mlngSQL As Long
        Dim mlngTotalDate As Long
        Dim mlngAbsoluteMonth As Long
        Dim mlngIsWeekDay As Long
        Dim mlngYear As Long
        Dim mlngMonthOfPeriod As Long
        Dim mlngStartMonth As Long


        Try
            'If we are dropping and recreating the table do so otherwise check if the table exists, if it does not create it.
            If mblnDropAndRecreateTable = True Then
                Try
                    If mobjData.TableExists(mstrTableName) = True Then mobjData.ExecTransaction(String.Format("DROP TABLE {0}", mstrTableName))
                    If mblnSQLServerMode Then
                        ' The default table name gets its own create script, whose columns match
                        ' the long names returned by CalMonthOfYearFieldName and
                        ' CalMonthOfYearFieldNameText; any other name gets the script with the
                        ' short names.
                        If mstrTableName = My.Resources.DateDimTableName Then
                            mobjData.ExecTransaction(String.Format(My.Resources.CreateDateDimTable, mstrTableName))
                        Else
                            mobjData.ExecTransaction(String.Format(My.Resources.CreateDateDimTableAccpacSQL, mstrTableName))
                        End If
                    Else
                        mobjData.ExecTransaction(String.Format(My.Resources.CreateDateDimTableAccpacPVS, mstrTableName))
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            Else
                Try
                    If mobjData.TableExists(mstrTableName) = False Then
                        If mblnSQLServerMode Then
                            If mstrTableName = My.Resources.DateDimTableName Then
                                mobjData.ExecTransaction(String.Format(My.Resources.CreateDateDimTable, mstrTableName))
                            Else
                                mobjData.ExecTransaction(String.Format(My.Resources.CreateDateDimTableAccpacSQL, mstrTableName))
                            End If
                        Else
                            mobjData.ExecTransaction(String.Format(My.Resources.CreateDateDimTableAccpacPVS, mstrTableName))
                        End If
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End If

            ' Ids carry on from the highest existing id, so appended rows never reuse one; on an
            ' empty table MAX returns DBNull, which maps to 0 so the first row gets id 1.
            mlngTotalDate = MapNull(mobjData.ExecuteScalar("SELECT MAX(id) FROM " & mstrTableName), 0)
            mdtDate = DateAdd(DateInterval.Year, mlngYearsTogenerate, mdtStartDate)

            ' The total day count for the whole run sets the progress bar's maximum; for example,
            ' two years from 2020-07-01 gives 730 days.
            mlngSQL = DateDiff(DateInterval.Day, mdtStartDate, mdtDate)
            mobjProgressBar = New IXTABEX.frmProBar(0, CInt(mlngSQL))
            mobjProgressBar.Text = "Loading Date Dimension Table"
            mobjProgressBar.Show()


            ' Each pass covers one twelve-month period starting on the anniversary of the start
            ' date; the loop variable counts periods, not months.
            For mlngAbsoluteMonth = 0 To mlngYearsTogenerate - 1
                mdtDate2 = DateAdd(DateInterval.Year, mlngAbsoluteMonth, mdtStartDate)
                mlngStartMonth = mdtDate2.Month
                ' The period ends the day before the next anniversary, and fin_year is the
                ' calendar year of that end day; for example, a start of 2020-07-01 gives
                ' 2020-07-01 to 2021-06-30 with fin_year 2021.
                mdtEndDate = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Year, 1, mdtDate2))
                mlngYear = mdtEndDate.Year
                ' The day counter restarts at 1 for every period and feeds the fin_day and
                ' fin_week columns.
                mlngDayOfYear = 1

                mobjProgressBar.ProgressMessage = mlngYear

                While mdtDate2 <= mdtEndDate
                    ' Approximates the overall position as 365 days per finished period plus the
                    ' day within the current one; for example, period 1, day 10 gives 375.
                    mobjProgressBar.CurVal = (mlngAbsoluteMonth * 365) + mlngDayOfYear
                    mlngMonthOfYear = mdtDate2.Month

                    ' Counts months from the period's first month; with a start month of 7, July
                    ' gives 1 and March gives 13 - 7 + 3 = 9.
                    If mlngMonthOfYear >= mlngStartMonth Then
                        mlngMonthOfPeriod = mlngMonthOfYear - mlngStartMonth + 1
                    Else
                        mlngMonthOfPeriod = 13 - mlngStartMonth + mlngMonthOfYear
                    End If

                    If mdtDate2.DayOfWeek = DayOfWeek.Saturday Or mdtDate2.DayOfWeek = DayOfWeek.Sunday Then
                        mlngIsWeekDay = 0
                    Else
                        mlngIsWeekDay = 1
                    End If

                    Dim mstrSQL As String
                    ' The id advances before the insert is tried, so a row that is skipped after
                    ' an error leaves a gap in the ids.
                    mlngTotalDate = mlngTotalDate + 1

                    '' id, date_value, dayname, daynameshort, monthname, monthnameshort, 
                    '' cal_year, cal_day_of_the_month, cal_day_of_the_year,cal_week_of_the_year, 
                    '' cal_mon_of_the_yr, cal_mon_of_the_yr_ch, cal_quarter, cal_quarter_txt, 
                    '' fin_day_of_the_year, fin_week_of_the_year, fin_month, fin_month_txt, fin_quarter, fin_quarter_txt, fin_year, 
                    '' is_week_day, public_holiday_name, is_public_holiday)

                    mstrSQL = "INSERT INTO " & mstrTableName & " ( id, " & Environment.NewLine
                    mstrSQL = mstrSQL & "date_value, " & Environment.NewLine
                    mstrSQL = mstrSQL & "dayname, " & Environment.NewLine
                    mstrSQL = mstrSQL & "daynameshort, " & Environment.NewLine
                    mstrSQL = mstrSQL & "monthname, " & Environment.NewLine
                    mstrSQL = mstrSQL & "monthnameshort, " & Environment.NewLine
                    mstrSQL = mstrSQL & "cal_year, " & Environment.NewLine
                    mstrSQL = mstrSQL & "cal_day_of_the_month, " & Environment.NewLine
                    mstrSQL = mstrSQL & "cal_day_of_the_year, " & Environment.NewLine
                    mstrSQL = mstrSQL & "cal_week_of_the_year, " & Environment.NewLine
                    mstrSQL = mstrSQL & Me.CalMonthOfYearFieldName & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & Me.CalMonthOfYearFieldNameText & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & "cal_quarter, " & Environment.NewLine
                    mstrSQL = mstrSQL & "cal_quarter_txt, " & Environment.NewLine
                    mstrSQL = mstrSQL & "fin_day_of_the_year, " & Environment.NewLine
                    mstrSQL = mstrSQL & "fin_week_of_the_year, " & Environment.NewLine
                    mstrSQL = mstrSQL & "fin_month, " & Environment.NewLine
                    mstrSQL = mstrSQL & "fin_month_txt, " & Environment.NewLine
                    mstrSQL = mstrSQL & "fin_quarter, " & Environment.NewLine
                    mstrSQL = mstrSQL & "fin_quarter_txt, " & Environment.NewLine
                    mstrSQL = mstrSQL & "fin_year, " & Environment.NewLine
                    mstrSQL = mstrSQL & "is_week_day, " & Environment.NewLine
                    mstrSQL = mstrSQL & "public_holiday_name, " & Environment.NewLine
                    mstrSQL = mstrSQL & "is_public_holiday ) "

                    mstrSQL = mstrSQL & Environment.NewLine & "VALUES " & Environment.NewLine
                    mstrSQL = mstrSQL & "(" & Environment.NewLine
                    mstrSQL = mstrSQL & "" & mlngTotalDate & ", " & Environment.NewLine

                    ' SQL Server mode gets the ISO date, such as '2021-03-05'. Otherwise the same
                    ' form is built with the month padded by hand.
                    If mblnSQLServerMode = True Then
                        mstrSQL = mstrSQL & "'" & mdtDate2.ToString("yyyy-MM-dd") & "', " & Environment.NewLine
                    Else
                        mstrSQL = mstrSQL & " '" & mdtDate2.ToString("yyyy") & "-" & IIf(mdtDate2.Month.ToString.Length = 1, "0", "") & mdtDate2.Month.ToString & "-" & mdtDate2.ToString("dd") & "', " & Environment.NewLine
                    End If

                    ' The DayOfWeek enum name is always the English day name, and its first three
                    ' letters give the short form, for example "Sat".
                    mstrSQL = mstrSQL & "'" & mdtDate2.DayOfWeek.ToString & "', " & Environment.NewLine
                    mstrSQL = mstrSQL & "'" & mdtDate2.DayOfWeek.ToString.Substring(0, 3) & "', " & Environment.NewLine

                    ' Unlike the day names, the month names come from the current culture's date
                    ' format.
                    mstrSQL = mstrSQL & "'" & mdtDate2.ToString("MMMM") & "', " & Environment.NewLine
                    mstrSQL = mstrSQL & "'" & mdtDate2.ToString("MMM") & "', " & Environment.NewLine

                    mstrSQL = mstrSQL & "" & mdtDate2.Year.ToString & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & "" & mdtDate2.Day.ToString & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & "" & mdtDate2.DayOfYear.ToString & ", " & Environment.NewLine
                    ' Week of year is the day of year divided by 7 and rounded up; for example,
                    ' day 8 gives week 2.
                    mstrSQL = mstrSQL & "" & Math.Ceiling(mdtDate2.DayOfYear / 7).ToString & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & "" & mdtDate2.Month.ToString & ", " & Environment.NewLine
                    ' The month number is padded to two digits, so March gives 'MTH 03 (Mar)'.
                    mstrSQL = mstrSQL & "'MTH " & IIf(mdtDate2.Month.ToString.Length = 1, "0", "") & mdtDate2.Month.ToString & " (" & mdtDate2.ToString("MMM") & ")', " & Environment.NewLine
                    ' Month divided by 3 and rounded up gives the quarter; for example, May (5)
                    ' gives 2.
                    mstrSQL = mstrSQL & "" & Math.Ceiling(mdtDate2.Month / 3).ToString & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & "'QTR " & Math.Ceiling(mdtDate2.Month / 3).ToString & "', " & Environment.NewLine

                    ' The financial columns use the period's own day and month counters in place
                    ' of the calendar ones; for example, day 40 of a period gives fin week 6.
                    mstrSQL = mstrSQL & "" & mlngDayOfYear.ToString & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & "" & Math.Ceiling(mlngDayOfYear / 7).ToString & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & "" & mlngMonthOfPeriod.ToString & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & "'MTH " & IIf(mlngMonthOfPeriod.ToString.Length = 1, "0", "") & mlngMonthOfPeriod.ToString & " (" & mdtDate2.ToString("MMM") & ")', " & Environment.NewLine
                    mstrSQL = mstrSQL & "" & Math.Ceiling(mlngMonthOfPeriod / 3).ToString.ToString & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & "'QTR " & Math.Ceiling(mlngMonthOfPeriod / 3).ToString.ToString & "', " & Environment.NewLine
                    mstrSQL = mstrSQL & "" & mlngYear.ToString & ", " & Environment.NewLine
                    mstrSQL = mstrSQL & "" & mlngIsWeekDay.ToString & ", " & Environment.NewLine

                    ' Every row is inserted with an empty holiday name and a holiday flag of 0.
                    mstrSQL = mstrSQL & "'', " & Environment.NewLine
                    mstrSQL = mstrSQL & "" & 0 & "" & Environment.NewLine

                    mstrSQL = mstrSQL & Environment.NewLine
                    mstrSQL = mstrSQL & ")" & Environment.NewLine

                    Try
                        mobjData.ExecTransaction(mstrSQL)
                    Catch ex As Odbc.OdbcException When VB.Err.Number = 5
                    Catch ex As Exception
                        ' Answering No leaves the outer For, which ends loading for all remaining
                        ' periods; the holiday step below still runs.
                        If MessageBox.Show(ex.Message & Environment.NewLine & Environment.NewLine & "Would you like to ignore this record an continue with loading the table.", "Error Inserting " & mdtDate2.ToString, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit For
                    End Try
                    ' Both the date and the period day counter advance even when the insert
                    ' failed, so later rows keep their right dates.
                    mdtDate2 = DateAdd(DateInterval.Day, 1, mdtDate2)
                    mlngDayOfYear = mlngDayOfYear + 1
                End While
            Next

            ' Each holiday script is wrapped in its own Try, so a failure is shown to the user and
            ' the other script still runs.
            If mobjData.TableExists(mstrPublicHolidayTableName) = True Then
                Try
                    ' The first placeholder in the script takes the dimension table name and the
                    ' second takes the holiday table name.
                    mobjData.ExecTransaction(String.Format(My.Resources.SetPublicHolidays, mstrTableName, mstrPublicHolidayTableName))
                Catch ex As Exception
                    ErrorHandler.AppErrorHandle(ex, "", MessageBoxIcon.Exclamation, MessageBoxButtons.OK)
                End Try
                Try
                    mobjData.ExecTransaction(String.Format(My.Resources.SetNonPublicHolidays, mstrTableName))
                Catch ex As Exception
                    ErrorHandler.AppErrorHandle(ex, "", MessageBoxIcon.Exclamation, MessageBoxButtons.OK)
                End Try
            End If


        Catch ex As Exception
            Throw ex
        Finally
            ' Closing the progress form here means it goes away whether loading finished, stopped
            ' early or threw.
            If Not mobjProgressBar Is Nothing Then
                mobjProgressBar.Dispose()
                mobjProgressBar = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Replaces only DBNull with the fallback; any other value, including Nothing, is returned as
    ''' it is.
    ''' </summary>
    Private Function MapNull(ByVal Value As Object, ByVal MapValue As Object) As Object
        If IsDBNull(Value) = True Then
            Return MapValue
        Else
            Return Value
        End If
    End Function

    ''' <summary>
    ''' The long column names are used only when the target table name equals the date dimension
    ''' table resource name, as ALDateDim reads them.
    ''' </summary>
    Private Function CalMonthOfYearFieldName() As String
        If mstrTableName = My.Resources.DateDimTableName Then
            Return "cal_month_of_the_year"
        Else
            Return "cal_mon_of_the_yr"
        End If
    End Function

    ''' <summary>
    ''' Gives the text column that pairs with CalMonthOfYearFieldName, picked by the same table-name
    ''' test.
    ''' </summary>
    Private Function CalMonthOfYearFieldNameText() As String
        If mstrTableName = My.Resources.DateDimTableName Then
            Return "cal_month_of_the_year_txt"
        Else
            Return "cal_mon_of_the_yr_ch"
        End If
    End Function


End Class
