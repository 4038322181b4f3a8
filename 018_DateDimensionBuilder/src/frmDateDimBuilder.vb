' Hosts a date-dimension builder control and two tabbed grids: one for editing public holidays and
' one for browsing the generated date dimension table. The constructor fixes the table name and
' SQL Server mode, and the caller sets ConnectionString before the form loads, because Load and
' both tab handlers read it. Each tab rebuilds its grid whenever it becomes visible. The holiday
' tab first creates its table with a script chosen by the mode. The data view shows a progress
' window driven by the grid's render events.
Imports System.IO
Imports FENVELIN
Imports FENVELIN.CData
Imports GARMEFEN.ALDateDim
Imports GARMEFEN.ALPublicHoliday
Imports IXTABEX.UcDataGrid
Imports IXTABEX.frmProBar
Imports IXTABEX

Public Class frmDateDimBuilder

    ''' <summary>
    ''' Holds the holiday grid for the current visit to the Holidays tab and is replaced on each
    ''' visit; until the tab is first shown it is Nothing, so Add, Delete and Save clicks raise an
    ''' exception that their handlers report.
    ''' </summary>
    Dim UcGrid1 As UcDataGrid
    Dim ucDateDim As ucDateDimensionBuilder
    ''' <summary>
    ''' WithEvents binds the DataRenderProgress and DataRenderComplete handlers to whichever grid is
    ''' currently assigned, including each new one built by tabViewData_Enter.
    ''' </summary>
    Private WithEvents ucDateDimView As UcDataGrid

    ''' <summary>
    ''' Must be assigned before Load runs; it is passed to the builder control and opened by every
    ''' table check and grid data source.
    ''' </summary>
    Public ConnectionString As String
    ''' <summary>
    ''' Created on the first render progress event and set back to Nothing when loading finishes, so
    ''' each load of the view grid gets its own window.
    ''' </summary>
    Private mfrmProgLoadGrid As frmProBar

    Private mstrDateDimTableName As String
    ''' <summary>
    ''' Selects which create-table script CreateHolidayTableIfNotExist runs.
    ''' </summary>
    Private mblnSQLServerMode As Boolean


    ''' <summary>
    ''' When the date dimension table is named exactly "ixmerix_date_dim", the Accpac holiday table
    ''' resource is used; any other name gets the default holiday table name.
    ''' </summary>
    Private Function PublicHolidatTableName() As String
        If mstrDateDimTableName = "ixmerix_date_dim" Then
            Return My.Resources.PublicHolidayTableNameAccpac
        Else
            Return My.Resources.PublicHolidayTableName
        End If
    End Function


    ''' <summary>
    ''' Table name and mode come from the constructor and are copied to the builder before it is
    ''' added to the panel; the connection string follows after the add.
    ''' </summary>
    Private Sub frmDateDimBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ucDateDim = New ucDateDimensionBuilder
            ucDateDim.DateDimTableName = mstrDateDimTableName
            ucDateDim.SQLServerMode = mblnSQLServerMode
            pnlConfig.Controls.Add(ucDateDim)
            ucDateDim.ConnectionString = ConnectionString
            ucDateDim.Dock = DockStyle.Fill
            ucDateDim.Visible = True
            ' The designer text is used as a format string whose {0} becomes the table name; for
            ' example, "Generate {0}" with table "dates" reads "Generate dates".
            lblGenerate.Text = String.Format(lblGenerate.Text, mstrDateDimTableName)
            Me.CenterToScreen()
        Catch ex As Exception

            ErrorHandler.AppErrorHandle(ex, "", MessageBoxIcon.Exclamation, MessageBoxButtons.OK)

        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Add, Delete and Save all act on whichever holiday grid the Holidays tab built most
            ' recently.
            UcGrid1.AddRow()
        Catch ex As Exception
            ErrorHandler.AppErrorHandle(ex, "", MessageBoxIcon.Exclamation, MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            UcGrid1.DeleteSelectedRow(False)
        Catch ex As Exception
            ErrorHandler.AppErrorHandle(ex, "", MessageBoxIcon.Exclamation, MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' Writes the grid's rows through its ALPublicHoliday data source using the Overwrite
            ' save mode set when the grid was built.
            UcGrid1.SaveGrid()
        Catch ex As Exception
            ErrorHandler.AppErrorHandle(ex, "", MessageBoxIcon.Exclamation, MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' The holiday grid is disposed and rebuilt on every entry to this tab, so it always reflects
    ''' the current table contents. Disposing the old grid also takes it off pnlHolidays before the
    ''' new one is added. The tab is entered when it is shown: under Mono, Enter comes again as the
    ''' focus moves into the tab, in the middle of the click on the grid it would dispose.
    ''' </summary>
    Private Sub tabHolidays_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabHolidays.VisibleChanged
        ' VisibleChanged fires when the tab is hidden as well as when it is shown; only the show
        ' rebuilds the grid.
        If Not tabHolidays.Visible Then Exit Sub
        If Not UcGrid1 Is Nothing Then
            UcGrid1.Dispose()
            UcGrid1 = Nothing
        End If
        Try
            ' The table must exist before the data source below reads it; the name is fixed after
            ' construction, so both calls give the same table.
            CreateHolidayTableIfNotExist(PublicHolidatTableName)
            UcGrid1 = New UcDataGrid
            pnlHolidays.Controls.Add(UcGrid1)
            UcGrid1.Dock = DockStyle.Fill
            UcGrid1.Visible = True
            UcGrid1.Datasource = New GARMEFEN.ALPublicHoliday(ConnectionString, PublicHolidatTableName)
            UcGrid1.SaveMode = SaveModeType.Overwrite
            UcGrid1.HighlightSelectedRow = False
            UcGrid1.AddColumn("Name", "", 180, "", ColumnDataType.RString, False)
            UcGrid1.AddColumn("Month", "Month", 100, "1", ColumnDataType.RInt, False)
            UcGrid1.AddColumn("Day", "Day", 100, "1", ColumnDataType.RInt, False)
            UcGrid1.AddColumn("Years", "Year (0 for All Years)", 100, "", ColumnDataType.RInt, False)
            ' Rendering happens only after every column is defined.
            UcGrid1.RenderGrid()
        Catch ex As Exception
            ErrorHandler.AppErrorHandle(ex, "", MessageBoxIcon.Exclamation, MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub tabViewData_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabViewData.VisibleChanged
        ' Only a show rebuilds the view; the old grid is disposed even if the table check below
        ' then fails, which leaves the panel empty.
        If Not tabViewData.Visible Then Exit Sub

        If Not ucDateDimView Is Nothing Then
            ucDateDimView.Dispose()
            ucDateDimView = Nothing
        End If

        Try
            ' This check sits in its own Try so a missing table produces one message and an early
            ' exit, before any grid is created.
            Dim DB As New CData(ConnectionString)
            If Not DB.TableExists(mstrDateDimTableName) Then
                Throw New Exception("The Date Dimension table has not been created yet.")
            End If
        Catch ex As Exception
            ErrorHandler.AppErrorHandle(ex, "", MessageBoxIcon.Exclamation, MessageBoxButtons.OK)
            Exit Sub
        End Try


        Try

            ' Assigning the WithEvents field attaches the render handlers to this new grid before
            ' RenderGrid raises its events.
            ucDateDimView = New UcDataGrid
            pnlViewDateDim.Controls.Add(ucDateDimView)

            With ucDateDimView
                .Datasource = New GARMEFEN.ALDateDim(ConnectionString, mstrDateDimTableName)
                .SaveMode = SaveModeType.Overwrite
                .HighlightSelectedRow = False
                .AddColumn("Datevalue", "Date", 80, "", ColumnDataType.RDate, True)
                .AddColumn("FinYear", "Fin Year", 80, "", ColumnDataType.RInt, False)
                .AddColumn("FinQuarter", "Fin Quarter", 80, "", ColumnDataType.RInt, False)
                .AddColumn("FinQuarterTxt", "Fin Quarter Txt", 80, "", ColumnDataType.RString, False)
                .AddColumn("FinMonth", "Fin Period", 80, "", ColumnDataType.RInt, False)
                .AddColumn("FinMonthTxt", "Fin Period Txt", 80, "", ColumnDataType.RString, False)
                .AddColumn("FinWeekOfYear", "Fin Week", 80, "", ColumnDataType.RInt, False)
                .AddColumn("FinDayOfYear", "Fin Day", 80, "", ColumnDataType.RInt, False)
                .AddColumn("CalendarYear", "Cal Year", 80, "", ColumnDataType.RInt, False)
                .AddColumn("CalendarQuarter", "Cal Quarter", 80, "", ColumnDataType.RInt, False)
                .AddColumn("CalendarQuarterTxt", "Cal Quarter Txt", 80, "", ColumnDataType.RString, False)
                .AddColumn("CalendarMonthOfYear", "Cal Period", 80, "", ColumnDataType.RInt, False)
                .AddColumn("CalendarMonthOfYearTxt", "Cal Period Txt", 80, "", ColumnDataType.RString, False)
                .AddColumn("MonthName", "Month Name", 80, "", ColumnDataType.RString, False)
                .AddColumn("MonthNameShort", "Month Name Short", 80, "", ColumnDataType.RString, False)
                .AddColumn("CalendarWeekOfYear", "Cal Week", 80, "", ColumnDataType.RInt, False)
                .AddColumn("CalendarDayOfYear", "Cal Day of Yr", 80, "", ColumnDataType.RInt, False)
                .AddColumn("CalendarDayOfMonth", "Cal Day of Month", 80, "", ColumnDataType.RInt, False)
                .AddColumn("DayName", "Day Name", 80, "", ColumnDataType.RString, False)
                .AddColumn("DayNameShort", "Day Name Short", 80, "", ColumnDataType.RString, False)
                .AddColumn("PublicHoliday", "Is Public Holiday", 80, "", ColumnDataType.RString, False)
                .AddColumn("PublicHolidayName", "Holiday Name", 80, "", ColumnDataType.RString, False)
                .AddColumn("IsWeekDay", "Is Week Day", 80, "", ColumnDataType.RString, False)
                ' Rendering raises DataRenderProgress and DataRenderComplete, which open, update
                ' and close the progress window; docking and showing come afterwards.
                .RenderGrid()
                .Dock = DockStyle.Fill
                .Visible = True
            End With

        Catch ex As Exception
            ErrorHandler.AppErrorHandle(ex, "", MessageBoxIcon.Exclamation, MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Each script resource is a format string whose {0} receives the table name; the mode picks
    ''' the SQL Server script or the alternate one. Failures pass back to the caller, which reports
    ''' them.
    ''' </summary>
    Public Sub CreateHolidayTableIfNotExist(ByVal PublicHolidayTableName As String)
        Dim Db As CData
        Try
            Db = New CData(ConnectionString)
            If Not Db.TableExists(PublicHolidayTableName) Then
                If mblnSQLServerMode Then
                    Db.ExecTransaction(String.Format(My.Resources.CreatePublicHolidayTable, PublicHolidayTableName))
                Else
                    Db.ExecTransaction(String.Format(My.Resources.CreatePublicHolidayTableAccpacPervasive, PublicHolidayTableName))
                End If

            End If
        Catch ex As Exception
            Throw ex
        Finally
            Db = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Closes the progress window if the 100 percent progress event has not already done so;
    ''' failures are ignored because this is only cleanup.
    ''' </summary>
    Private Sub ucDateDimView_DataRenderComplete() Handles ucDateDimView.DataRenderComplete
        Try
            If Not mfrmProgLoadGrid Is Nothing Then
                mfrmProgLoadGrid.Dispose()
                mfrmProgLoadGrid = Nothing
            End If
        Catch ex As Exception
            'Just ignore
        End Try
    End Sub

    ''' <summary>
    ''' The first event opens a 0–100 window; a value under 100 moves the bar, and 100 or more
    ''' closes it. For example, 40 sets CurVal to 40, while 100 disposes the window and clears the
    ''' field.
    ''' </summary>
    Private Sub ucDateDimView_DataRenderProgress(ByVal Percent As Long) Handles ucDateDimView.DataRenderProgress
        Try
            If mfrmProgLoadGrid Is Nothing Then
                mfrmProgLoadGrid = New frmProBar(0, 100)
                mfrmProgLoadGrid.Text = "Loading Date Dimension to Grid"
                mfrmProgLoadGrid.ProgressMessage = "Loading Date Records"
                mfrmProgLoadGrid.Show()
            End If
            If Not mfrmProgLoadGrid Is Nothing Then
                If Percent < 100 Then
                    mfrmProgLoadGrid.CurVal = Percent
                Else
                    mfrmProgLoadGrid.Dispose()
                    mfrmProgLoadGrid = Nothing
                End If
            End If
        Catch ex As Exception
            ' The field is cleared so the next progress event opens a fresh window.
            If Not mfrmProgLoadGrid Is Nothing Then
                mfrmProgLoadGrid = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Both values are stored before Load reads them.
    ''' </summary>
    Public Sub New(ByVal DateDimTableName As String, ByVal SQLServerMode As Boolean)
        InitializeComponent()
        mstrDateDimTableName = DateDimTableName
        mblnSQLServerMode = SQLServerMode
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        ' BaseDirectory ends in a separator, so the trailing character is cut, then two folder
        ' levels are dropped; "C:\A\B\bin\" becomes "C:\A\B\bin", then "C:\A\B", then "C:\A", and
        ' the help file is looked for under "C:\A\Help". With fewer than two separators left,
        ' LastIndexOf returns -1 and Substring throws.
        Dim strPath As String = System.AppDomain.CurrentDomain.BaseDirectory
        strPath = strPath.Substring(0, Len(strPath) - 1)                      ' Removes the final "\"
        strPath = strPath.Substring(0, strPath.LastIndexOf(IO.Path.DirectorySeparatorChar))              ' Removes bin from the end
        strPath = strPath.Substring(0, strPath.LastIndexOf(IO.Path.DirectorySeparatorChar))              ' Removes the application folder from the end
        Dim strHelpFile As String = strPath & "\Help\BX56Aeng.chm"
        If System.IO.File.Exists(strHelpFile) Then
            Process.Start(strHelpFile)
        Else
            MessageBox.Show("Help file not found", "Date Dimension Builder", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' Late-bound COM creation by ProgID; a failure in creation or in the call is reported in a
        ' message box, and Finally releases whatever was obtained.
        Dim objAbout As Object = Nothing
        Try
            objAbout = CreateObject("SageAccBI56.Application", "")
            objAbout.ShowAboutEvdavia()
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            ReleaseCOMObject(objAbout)
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' ByRef lets the caller's variable be cleared as well. An object that is no COM object (the
    ''' stand-in of the About box here) has no wrapper to release.
    ''' </summary>
    Sub ReleaseCOMObject(ByRef objCOM As Object)
        ' ReleaseComObject lowers the wrapper's reference count by one, and FinalReleaseComObject
        ' then drops it to zero, so the object is released even if the wrapper was referenced more
        ' than once.
        If Not objCOM Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(objCOM) Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(objCOM)
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objCOM)
            objCOM = Nothing
            GC.Collect()
        End If
    End Sub

    ''' <summary>
    ''' Used only by the About handler; the other handlers report through
    ''' ErrorHandler.AppErrorHandle.
    ''' </summary>
    Private Sub AppErrorHandler(ByVal Message As String)
        MessageBox.Show(Message, "Date Dim Tool", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
