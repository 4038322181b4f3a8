Imports DateDimensionBuilder

''' <summary>
''' Building the date dimension and marking its public holidays, as the builder's dialog does it.
''' </summary>
<Collection("Repository")>
Public Class DateDimensionTests
    Private Const DATE_TABLE As String = "al_date_dim"
    Private Const HOLIDAY_TABLE As String = "al_public_holiday"
    Private ReadOnly conn As String = RepositoryFixture.ConnectionString

    Public Sub New()
        ' The Holidays tab makes the holiday table before its grid edits it.
        Dim form As New frmDateDimBuilder(DATE_TABLE, True)
        form.ConnectionString = conn
        form.CreateHolidayTableIfNotExist(HOLIDAY_TABLE)
        Dim db As New CData(conn)
        db.ExecTransaction("DELETE FROM " & HOLIDAY_TABLE)
    End Sub

    Private Sub AddHoliday(ByVal name As String, ByVal month As Long, ByVal day As Long, ByVal years As String)
        Dim h As New GARMEFEN.ALPublicHoliday(conn, HOLIDAY_TABLE)
        h.Name = name
        h.Month = month
        h.Day = day
        h.Years = years
        h.Save()
    End Sub

    Private Sub Generate(ByVal start As Date, ByVal years As Long, ByVal dropFirst As Boolean)
        Dim generator As New ALDateDimGenerator(conn, DATE_TABLE, start, years, dropFirst, False, HOLIDAY_TABLE, True)
        generator.Generate()
    End Sub

    Private Function Day(ByVal d As Date) As GARMEFEN.ALDateDim
        Dim list = New GARMEFEN.ALDateDim(conn, DATE_TABLE).GetListOf().Cast(Of GARMEFEN.ALDateDim)()
        Return list.Single(Function(x) x.DateValue = d)
    End Function

    <Fact>
    Public Sub Generate_TwoFinancialYears_OneRowPerDayWithCalendarAndFinancialPeriods()
        Generate(#7/1/2024#, 2, True)

        Assert.Equal(730, CInt(RepositoryFixture.Scalar("SELECT COUNT(*) FROM " & DATE_TABLE)))
        Dim jan = Day(#1/15/2025#)
        Assert.Equal(2025L, CLng(jan.FinYear))
        Assert.Equal(7L, CLng(jan.FinMonth))
        Assert.Equal(3L, CLng(jan.FinQuarter))
        Assert.Equal(1L, CLng(jan.CalendarMonthOfYear))
        Assert.Equal("MTH 01 (Jan)", jan.CalendarMonthOfYearTxt)
        Assert.Equal("Wednesday", jan.DayName)
        Assert.Equal(2026L, CLng(Day(#6/30/2026#).FinYear))
    End Sub

    <Fact>
    Public Sub Holidays_AreMarkedOnTheirDays_EveryYearOrOnlyInTheYearGiven()
        AddHoliday("Christmas Day", 12, 25, "0")
        AddHoliday("Founders Day", 3, 1, "2025")
        AddHoliday("Harvest Festival", 9, 21, "")

        Generate(#1/1/2024#, 2, True)

        Assert.Equal(5, CInt(RepositoryFixture.Scalar("SELECT COUNT(*) FROM " & DATE_TABLE & " WHERE is_public_holiday = 1")))
        Assert.Equal("Christmas Day", Day(#12/25/2024#).PublicHolidayName)
        Assert.True(Day(#12/25/2025#).PublicHoliday)
        Assert.Equal("Harvest Festival", Day(#9/21/2024#).PublicHolidayName)
        Assert.Equal("Founders Day", Day(#3/1/2025#).PublicHolidayName)
        Assert.False(Day(#3/1/2024#).PublicHoliday)
        Assert.Equal("", Day(#3/1/2024#).PublicHolidayName)
    End Sub

    <Fact>
    Public Sub TheHolidaysTab_StoresEachHolidayAsItIsAddedAndEdited()
        Dim form As New frmDateDimBuilder(DATE_TABLE, True)
        form.ConnectionString = conn
        form.Show()
        Try
            Dim tabs = CType(form.Controls.Find("TabControl1", True).First(), Windows.Forms.TabControl)
            tabs.SelectedIndex = 1
            Dim grid = CType(form.GetType().GetField("UcGrid1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), IXTABEX.UcDataGrid)

            CType(form.Controls.Find("btnAdd", True).First(), Windows.Forms.Button).PerformClick()
            grid.SetCellValue(0, 0, "Boxing Day")
            grid.SetCellValue(0, 1, "12")
            grid.SetCellValue(0, 2, "26")
            grid.SetCellValue(0, 3, "0")
        Finally
            form.Dispose()
        End Try

        Dim holiday = New GARMEFEN.ALPublicHoliday(conn, HOLIDAY_TABLE).GetListOf().Cast(Of GARMEFEN.ALPublicHoliday)().Single()
        Assert.Equal("Boxing Day", holiday.Name)
        Assert.Equal(12L, holiday.Month)
        Assert.Equal(26L, holiday.Day)
        Assert.Equal("0", holiday.Years)
    End Sub

    <Fact>
    Public Sub Generate_AppendsAfterTheLastId_UnlessTheTableIsDroppedFirst()
        Generate(#1/1/2030#, 1, True)
        Generate(#1/1/2031#, 1, False)
        Assert.Equal(730, CInt(RepositoryFixture.Scalar("SELECT COUNT(*) FROM " & DATE_TABLE)))
        Assert.Equal(730, CInt(RepositoryFixture.Scalar("SELECT MAX(id) FROM " & DATE_TABLE)))

        Generate(#1/1/2030#, 1, True)
        Assert.Equal(365, CInt(RepositoryFixture.Scalar("SELECT COUNT(*) FROM " & DATE_TABLE)))
    End Sub

End Class
