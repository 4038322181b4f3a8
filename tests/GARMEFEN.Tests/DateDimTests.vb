<Collection("Repository")>
Public Class DateDimTests

    <Fact>
    Public Sub TheAccpacTableIsReadAndSavedThroughItsOwnMonthColumns()
        ' The columns of 018's CreateDateDimTableAccpacSQL.
        RepositoryFixture.Exec("CREATE TABLE ixmerix_date_dim (id INT NOT NULL PRIMARY KEY, date_value DATETIME, dayname VARCHAR(20), " &
            "daynameshort VARCHAR(10), monthname VARCHAR(20), monthnameshort VARCHAR(10), cal_year INT, cal_day_of_the_month INT, " &
            "cal_day_of_the_year INT, cal_week_of_the_year INT, cal_mon_of_the_yr INT, cal_mon_of_the_yr_ch VARCHAR(20), cal_quarter INT, " &
            "cal_quarter_txt VARCHAR(10), fin_day_of_the_year INT, fin_week_of_the_year INT, fin_month INT, fin_month_txt VARCHAR(20), " &
            "fin_quarter INT, fin_quarter_txt VARCHAR(10), fin_year INT, is_week_day INT, public_holiday_name VARCHAR(100), is_public_holiday INT)")
        RepositoryFixture.Exec("INSERT INTO ixmerix_date_dim (id, date_value, dayname, cal_mon_of_the_yr, cal_mon_of_the_yr_ch) VALUES (1, ?, 'Tuesday', 3, 'March')", New Date(2024, 3, 5))

        Dim day As ALDateDim = Assert.Single(New ALDateDim(RepositoryFixture.ConnectionString, "ixmerix_date_dim").GetListOf().Cast(Of ALDateDim))
        Assert.Equal(3L, day.CalendarMonthOfYear)
        Assert.Equal("March", day.CalendarMonthOfYearTxt)
        day.DayName = "Wednesday"
        day.Save()
        Assert.Equal("Wednesday", RepositoryFixture.Scalar("SELECT dayname FROM ixmerix_date_dim WHERE id = 1"))
    End Sub

End Class
