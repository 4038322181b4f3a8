''' <summary>
''' Holds one row of a date dimension table. That row is a date with its day and month names, its
''' calendar and financial day, week, month, quarter and year numbers and their text forms, and
''' weekday and public holiday flags. The caller supplies the table name, and the constructor stores
''' it so that GetNewInstance builds new instances against the same table. Most columns are mapped
''' in SetFieldPropertyMappings, but the two month-of-year columns are mapped in the constructor,
''' because their names differ on one table. Field and table names are set to be used with empty
''' wrapper characters.
''' </summary>
Public Class ALDateDim
    Inherits FENVELIN.CDataEntity

    Private mstrDayName As String
    Private mstrDayNameShort As String
    Private mdtDatevalue As Date
    Private mstrMonthName As String
    Private mstrMonthNameShort As String
    ''' <summary>
    ''' Calendar numbers for the date in DateValue: year, day of month and of year, week, month and
    ''' quarter.
    ''' </summary>
    Private mlngCalendarYear As Long
    Private mlngCalendarDayOfMonth As Long
    Private mlngCalendarDayOfYear As Long
    Private mlngCalendarWeekOfYear As Long
    Private mlngCalendarMonthOfYear As Long
    Private mlngCalendarQuarter As Long
    ''' <summary>
    ''' Financial-year counterparts of the calendar fields above, mapped to the fin_ columns.
    ''' </summary>
    Private mlngFinDayOfYear As Long
    Private mlngFinWeekOfYear As Long
    Private mlngFinMonth As Long
    Private mlngFinQuarter As Long
    Private mlngFinYear As Long
    Private mblnIsWeekDay As Boolean
    Private mblnPublicHoliday As Boolean
    ''' <summary>
    ''' Text forms that sit beside the numeric month and quarter fields, each mapped to its own
    ''' column.
    ''' </summary>
    Private mstrCalendarMonthOfYearTxt As String
    Private mstrCalendarQuarterTxt As String
    Private mstrFinMonthTxt As String
    Private mstrFinQuarterTxt As String
    Private mstrPublicHolidayName As String
    ''' <summary>
    ''' Table name passed to the constructor. It alone decides which month columns are mapped and
    ''' which table GetNewInstance targets.
    ''' </summary>
    Private mstrDateDimTableName As String

    ''' <summary>
    ''' Mapped to cal_mon_of_the_yr_ch on ixmerix_date_dim and to cal_month_of_the_year_txt on any
    ''' other table; both mappings are made in the constructor.
    ''' </summary>
    Public Property CalendarMonthOfYearTxt() As String
        Get
            Return mstrCalendarMonthOfYearTxt
        End Get
        Set(ByVal value As String)
            mstrCalendarMonthOfYearTxt = value
        End Set
    End Property

    Public Property CalendarQuarterTxt() As String
        Get
            Return mstrCalendarQuarterTxt
        End Get
        Set(ByVal value As String)
            mstrCalendarQuarterTxt = value
        End Set
    End Property


    Public Property FinMonthTxt() As String
        Get
            Return mstrFinMonthTxt
        End Get
        Set(ByVal value As String)
            mstrFinMonthTxt = value
        End Set
    End Property

    Public Property FinQuarterTxt() As String
        Get
            Return mstrFinQuarterTxt
        End Get
        Set(ByVal value As String)
            mstrFinQuarterTxt = value
        End Set
    End Property

    Public Property PublicHolidayName() As String
        Get
            Return mstrPublicHolidayName
        End Get
        Set(ByVal value As String)
            mstrPublicHolidayName = value
        End Set
    End Property

    Public Property MonthName() As String
        Get
            Return mstrMonthName
        End Get
        Set(ByVal value As String)
            mstrMonthName = value
        End Set
    End Property

    Public Property MonthNameShort() As String
        Get
            Return mstrMonthNameShort
        End Get
        Set(ByVal value As String)
            mstrMonthNameShort = value
        End Set
    End Property

    Public Property CalendarYear() As Long
        Get
            Return mlngCalendarYear
        End Get
        Set(ByVal value As Long)
            mlngCalendarYear = value
        End Set
    End Property

    Public Property CalendarDayOfMonth() As Long
        Get
            Return mlngCalendarDayOfMonth
        End Get
        Set(ByVal value As Long)
            mlngCalendarDayOfMonth = value
        End Set
    End Property


    Public Property CalendarDayOfYear() As Long
        Get
            Return mlngCalendarDayOfYear
        End Get
        Set(ByVal value As Long)
            mlngCalendarDayOfYear = value
        End Set
    End Property


    Public Property CalendarWeekOfYear() As Long
        Get
            Return mlngCalendarWeekOfYear
        End Get
        Set(ByVal value As Long)
            mlngCalendarWeekOfYear = value
        End Set
    End Property


    ''' <summary>
    ''' Like CalendarMonthOfYearTxt, its column depends on the table: cal_mon_of_the_yr or
    ''' cal_month_of_the_year.
    ''' </summary>
    Public Property CalendarMonthOfYear() As Long
        Get
            Return mlngCalendarMonthOfYear
        End Get
        Set(ByVal value As Long)
            mlngCalendarMonthOfYear = value
        End Set
    End Property


    Public Property CalendarQuarter() As Long
        Get
            Return mlngCalendarQuarter
        End Get
        Set(ByVal value As Long)
            mlngCalendarQuarter = value
        End Set
    End Property


    Public Property FinDayOfYear() As Long
        Get
            Return mlngFinDayOfYear
        End Get
        Set(ByVal value As Long)
            mlngFinDayOfYear = value
        End Set
    End Property


    Public Property FinWeekOfYear() As Long
        Get
            Return mlngFinWeekOfYear
        End Get
        Set(ByVal value As Long)
            mlngFinWeekOfYear = value
        End Set
    End Property


    Public Property FinMonth() As Long
        Get
            Return mlngFinMonth
        End Get
        Set(ByVal value As Long)
            mlngFinMonth = value
        End Set
    End Property


    Public Property FinQuarter() As Long
        Get
            Return mlngFinQuarter
        End Get
        Set(ByVal value As Long)
            mlngFinQuarter = value
        End Set
    End Property


    Public Property FinYear() As Long
        Get
            Return mlngFinYear
        End Get
        Set(ByVal value As Long)
            mlngFinYear = value
        End Set
    End Property


    Public Property IsWeekDay() As Boolean
        Get
            Return mblnIsWeekDay
        End Get
        Set(ByVal value As Boolean)
            mblnIsWeekDay = value
        End Set
    End Property


    ''' <summary>
    ''' PublicHolidayName is a separate string column; nothing here keeps it in step with this flag.
    ''' </summary>
    Public Property PublicHoliday() As Boolean
        Get
            Return mblnPublicHoliday
        End Get
        Set(ByVal value As Boolean)
            mblnPublicHoliday = value
        End Set
    End Property

    Public Sub New(ByVal ConnectionString As String, ByVal TableName As String)
        ' Passes the caller's table name with the "id"/"ID" pair, so each instance may point at a
        ' different date table.
        MyBase.New(TableName, "id", "ID", ConnectionString, True)
        ' Assigned after MyBase.New returns, so these values replace any wrapper characters the
        ' base held during its own construction.
        Me.FieldNameSafeWrapperLeftChar = ""
        Me.FieldNameSafeWrapperRightChar = ""
        Me.TableNameSafeWrapperLeftChar = ""
        Me.TableNameSafeWrapperRightChar = ""
        ' DayName starts as an empty string; the other string fields stay Nothing until they are
        ' set or loaded.
        mstrDayName = ""
        ' Kept for GetNewInstance and the month columns below, which both depend on which table
        ' is in use. They are mapped here, as SetFieldPropertyMappings runs before this name is set.
        mstrDateDimTableName = TableName
        ' Matches the whole name. "ixmerix_date_dim" takes this branch, and "date_dim" or any
        ' other name takes the Else branch, so each instance maps exactly one pair of month
        ' columns.
        If mstrDateDimTableName = "ixmerix_date_dim" Then
            'for some reason, someone stored the month of the year in here as "cal_mon_of_the_yr",
            'while elsewhere its cal_month_of_the_year...Ugh!
            Me.AddFieldPropertyMap("cal_mon_of_the_yr", "CalendarMonthOfYear", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
            Me.AddFieldPropertyMap("cal_mon_of_the_yr_ch", "CalendarMonthOfYearTxt", FENVELIN.CData.SQLFormatEnum.eALString)
        Else
            ' Column names used for every table other than ixmerix_date_dim.
            Me.AddFieldPropertyMap("cal_month_of_the_year", "CalendarMonthOfYear", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
            Me.AddFieldPropertyMap("cal_month_of_the_year_txt", "CalendarMonthOfYearTxt", FENVELIN.CData.SQLFormatEnum.eALString)

        End If
    End Sub

    Public Property DayName() As String
        Get
            Return mstrDayName
        End Get
        Set(ByVal value As String)
            mstrDayName = value
        End Set
    End Property

    Public Property DayNameShort() As String
        Get
            Return mstrDayNameShort
        End Get
        Set(ByVal value As String)
            mstrDayNameShort = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the date_value column, the row's own date; the Date default applies until a value
    ''' is set or loaded.
    ''' </summary>
    Public Property DateValue() As Date
        Get
            Return mdtDatevalue
        End Get
        Set(ByVal value As Date)
            mdtDatevalue = value
        End Set
    End Property

    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Overrides Function GetNewInstance() As Object
        ' Passing the stored table name keeps the new instance on the same table and, through the
        ' constructor, on the same pair of month column names.
        Return New ALDateDim(Me.ConnectionString, mstrDateDimTableName)
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    ''' <summary>
    ''' Maps every column except the two month-of-year ones, which the constructor adds once the
    ''' table name is known.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        Me.AddFieldPropertyMap("dayname", "DayName", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("daynameshort", "DayNameShort", FENVELIN.CData.SQLFormatEnum.eALString)
        ' The only column mapped with the date format; every other mapping here uses a string or
        ' integer format.
        Me.AddFieldPropertyMap("date_value", "DateValue", FENVELIN.CData.SQLFormatEnum.eALDate)
        Me.AddFieldPropertyMap("monthname", "MonthName", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("monthnameshort", "MonthNameShort", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("cal_year", "CalendarYear", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("cal_day_of_the_month", "CalendarDayOfMonth", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("cal_day_of_the_year", "CalendarDayOfYear", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
        Me.AddFieldPropertyMap("cal_week_of_the_year", "CalendarWeekOfYear", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
        Me.AddFieldPropertyMap("cal_quarter", "CalendarQuarter", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
        Me.AddFieldPropertyMap("cal_quarter_txt", "CalendarQuarterTxt", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("fin_day_of_the_year", "FinDayOfYear", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
        Me.AddFieldPropertyMap("fin_week_of_the_year", "FinWeekOfYear", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
        Me.AddFieldPropertyMap("fin_month", "FinMonth", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
        Me.AddFieldPropertyMap("fin_month_txt", "FinMonthTxt", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("fin_quarter", "FinQuarter", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
        Me.AddFieldPropertyMap("fin_quarter_txt", "FinQuarterTxt", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("fin_year", "FinYear", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
        ' IsWeekDay and PublicHoliday are Boolean properties but are mapped with the integer
        ' not-null format.
        Me.AddFieldPropertyMap("is_week_day", "IsWeekDay", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
        Me.AddFieldPropertyMap("is_public_holiday", "PublicHoliday", FENVELIN.CData.SQLFormatEnum.eALIntNotNull)
        Me.AddFieldPropertyMap("public_holiday_name", "PublicHolidayName", FENVELIN.CData.SQLFormatEnum.eALString)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

End Class
