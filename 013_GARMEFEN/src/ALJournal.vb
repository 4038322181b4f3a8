' Represents one row of the journals table, with each column paired to a property in
' SetFieldPropertyMappings so the base entity can load and save it. Setting JournalDate looks up
' the company's financial period calendar and fills JournalPeriod and JournalYear. When the date
' fits no current or prior-year period, the period is marked -1. Save refuses any entry whose
' period is -1 and reports the accepted date range. The two export methods read every journal
' through GetListOf, keep those of one year, and write them as CSV in two different column
' layouts, passing each value through WCSVField for quoting.
Imports FENVELIN.CData

Public Class ALJournal
    Inherits FENVELIN.CDataEntity

    Private mstrName As String = ""
    Private mstrAccountCode As String
    Private mstrContraAccountCode As String
    Private mstrCostCode As String
    ''' <summary>
    ''' Raw date as last assigned. JournalPeriod and JournalYear are derived from it only inside the
    ''' JournalDate setter, so setting those two directly can leave the three out of step.
    ''' </summary>
    Private dtJournalDate As Date
    Private mdblDebitAmount As Double
    Private mdblCreditAmount As Double
    Private mstrReference As String
    ''' <summary>
    ''' Period number 1 to 12 from the company calendar, or -1 when the journal date fell outside
    ''' every current and prior-year period; Save checks for -1.
    ''' </summary>
    Private mlngPeriod As Long
    Private mlngYear As Long
    Private mlngCompanyID As Long

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New("journals", "id", "ID", ConnectionString, True)

    End Sub

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    Public Property AccountCode() As String
        Get
            Return mstrAccountCode
        End Get
        Set(ByVal Value As String)
            mstrAccountCode = Value
        End Set
    End Property

    Public Property ContraAccountCode() As String
        Get
            Return mstrContraAccountCode
        End Get
        Set(ByVal Value As String)
            mstrContraAccountCode = Value
        End Set
    End Property

    Public Property CostCode() As String
        Get
            Return mstrCostCode
        End Get
        Set(ByVal Value As String)
            mstrCostCode = Value
        End Set
    End Property

    Public Property JournalDate() As Date
        Get
            Return dtJournalDate
        End Get
        Set(ByVal Value As Date)
            dtJournalDate = Value
            Dim lngYear As Long
            ' The financial year comes from Period12End of the first company that GetListOf
            ' returns, and the loop exits after that one item. With no companies, lngYear stays 0.
            Dim oCompany As ALCompany = New ALCompany(ConnectionString)
            For Each oAlCompany As ALCompany In oCompany.GetListOf
                lngYear = oAlCompany.Period12End.Year
                Exit For
            Next
            ' Current-year periods are tried first, and prior-year periods only when none matches;
            ' a prior-year hit moves the year back by one. Example: with Period12End in 2024, a
            ' date inside prior11_start..prior11_end gives period 11 and year 2023.
            Dim lngPeriod As Long = DerivePeriodFromDate(dtJournalDate, False)
            If lngPeriod = -1 Then
                lngPeriod = DerivePeriodFromDate(dtJournalDate, True)
                If lngPeriod <> -1 Then
                    lngYear = lngYear - 1
                End If
            End If
            If lngPeriod <> -1 Then
                JournalPeriod = lngPeriod
                JournalYear = lngYear
            Else
                ' No match in either calendar, so the period becomes -1 and Save will refuse the
                ' entry; JournalYear keeps whatever value it had before.
                JournalPeriod = -1
            End If

        End Set
    End Property

    Public Property JournalPeriod() As Long
        Get
            Return mlngPeriod
        End Get
        Set(ByVal Value As Long)
            mlngPeriod = Value
        End Set
    End Property

    Public Property JournalYear() As Long
        Get
            Return mlngYear
        End Get
        Set(ByVal Value As Long)
            mlngYear = Value
        End Set
    End Property

    Public Property DebitAmount() As Double
        Get
            Return mdblDebitAmount
        End Get
        Set(ByVal Value As Double)
            mdblDebitAmount = Value
        End Set
    End Property

    Public Property CreditAmount() As Double
        Get
            Return mdblCreditAmount
        End Get
        Set(ByVal Value As Double)
            mdblCreditAmount = Value
        End Set
    End Property

    Public Property Reference() As String
        Get
            Return mstrReference
        End Get
        Set(ByVal Value As String)
            mstrReference = Value
        End Set
    End Property

    Public Property CompanyID() As Long
        Get
            Return mlngCompanyID
        End Get
        Set(ByVal Value As Long)
            mlngCompanyID = Value
        End Set
    End Property

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub

    Public Overrides Function GetNewInstance() As Object
        Return New ALJournal(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    ''' <summary>
    ''' Pairs each database column with the property that carries it and the format used for it in
    ''' SQL. Only description and reference pass the extra argument 100.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("company_id", "CompanyID", SQLFormatEnum.NumberFormat)
        AddFieldPropertyMap("description", "Name", SQLFormatEnum.StringFormat, 100)
        AddFieldPropertyMap("account_code", "AccountCode", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("contra_account_code", "ContraAccountCode", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("cost_code", "CostCode", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("jrnl_date", "JournalDate", SQLFormatEnum.DateFormat)
        AddFieldPropertyMap("debit_amnt", "DebitAmount", SQLFormatEnum.NumberFormat)
        AddFieldPropertyMap("credit_amnt", "CreditAmount", SQLFormatEnum.NumberFormat)
        AddFieldPropertyMap("reference", "Reference", SQLFormatEnum.StringFormat, 100)
        AddFieldPropertyMap("period", "JournalPeriod", SQLFormatEnum.NumberFormat)
        AddFieldPropertyMap("jrnl_year", "JournalYear", SQLFormatEnum.NumberFormat)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function


    ''' <summary>
    ''' Writes an 18-column CSV of every journal whose JournalYear equals Year, one CRLF-terminated
    ''' line each, with the header line first when AddHeaders is set. Amount and Home Amount both
    ''' hold the signed value DebitAmount minus CreditAmount: debit 100 and credit 30 give 70, and a
    ''' credit-only 50 gives -50. The tax, exchange-rate, batch and discount columns get the fixed
    ''' values shown. The whole text is built in memory before the file is opened.
    ''' </summary>
    Public Sub ExportToCSV(ByVal FileName As String, ByVal Year As Long, ByVal AddHeaders As Boolean)

        Dim strData As String = ""
        Dim strHeader As String = ""

        Dim oLJ As ALJournal

        For Each oLJ In Me.GetListOf

            With oLJ
                If .JournalYear = Year Then

                    strData &= WCSVField(.JournalPeriod) & ","
                    ' Dates use a fixed day/month/year pattern, so 5 March 2024 becomes
                    ' 05/03/2024. Numbers go through ToString and follow the current culture's
                    ' decimal separator; a comma separator would make WCSVField quote the value.
                    strData &= WCSVField(.JournalDate.ToString("dd/MM/yyyy")) & ","
                    strData &= WCSVField("G") & ","

                    strData &= WCSVField(.AccountCode) & ","
                    strData &= WCSVField(.Reference) & ","
                    strData &= WCSVField(.Name) & ","
                    strData &= WCSVField((.DebitAmount - .CreditAmount).ToString) & ","
                    strData &= WCSVField(0.ToString) & ","
                    strData &= WCSVField(0.ToString) & ","
                    strData &= WCSVField("") & ","
                    strData &= WCSVField(.CostCode) & ","
                    strData &= WCSVField(.ContraAccountCode) & ","
                    strData &= WCSVField(1.ToString) & ","
                    strData &= WCSVField(1.ToString) & ","
                    strData &= WCSVField(0.ToString) & ","
                    strData &= WCSVField(0.ToString) & ","
                    strData &= WCSVField(0.ToString) & ","
                    strData &= WCSVField((.DebitAmount - .CreditAmount).ToString)

                    strData &= vbCrLf

                End If

            End With

        Next

        If AddHeaders Then
            strHeader &= "Period,"
            strHeader &= "Date,"
            strHeader &= "GDC,"

            strHeader &= "Account,"
            strHeader &= "Reference,"
            strHeader &= "Description,"
            strHeader &= "Amount,"
            strHeader &= "Tax Type,"
            strHeader &= "Tax Amount,"
            strHeader &= "Open Item,"
            strHeader &= "Cost Code,"
            strHeader &= "Conta Account,"
            strHeader &= "Exchange Rate,"
            strHeader &= "Bank Exchange Rate,"
            strHeader &= "Batch ID,"
            strHeader &= "Discount Tax Type,"
            strHeader &= "Discount Tax Amount,"
            strHeader &= "Home Amount"
            strHeader &= vbCrLf
        End If

        ' When no journal matched the year, the file is neither created nor touched and an
        ' exception is raised instead, so a header alone never produces a file.
        If strData.Length > 0 Then

            Dim sw As New System.IO.StreamWriter(FileName)
            Using (sw)
                sw.Write(strHeader & strData)
                sw.Close()
                sw.Dispose()
            End Using
        Else
            Throw New Exception("No journals have been created to export.")
        End If

    End Sub

    ''' <summary>
    ''' Writes an 11-column CSV of the given year's journals in a second layout. Amount is the
    ''' absolute value of DebitAmount minus CreditAmount, and the last column carries the sign:
    ''' debit 0 and credit 50 give Amount 50 with Is Debit N. A net of zero counts as a debit (Y).
    ''' Header handling, the empty-result exception and file writing match ExportToCSV.
    ''' </summary>
    Public Sub ExportToCSVEvolution(ByVal FileName As String, ByVal Year As Long, ByVal AddHeaders As Boolean)

        Dim strData As String = ""
        Dim strHeader As String = ""

        Dim oLJ As ALJournal

        For Each oLJ In Me.GetListOf
            With oLJ
                If .JournalYear = Year Then
                    strData &= WCSVField(.JournalDate.ToString("dd/MM/yyyy")) & ","
                    strData &= WCSVField(.Name) & ","
                    strData &= WCSVField(.Reference) & ","
                    strData &= WCSVField(Math.Abs(.DebitAmount - .CreditAmount).ToString) & ","
                    strData &= WCSVField("N".ToString) & ","
                    strData &= WCSVField(0.ToString) & ","
                    strData &= WCSVField("".ToString) & ","
                    strData &= WCSVField(1.ToString) & ","
                    strData &= WCSVField("".ToString) & ","
                    strData &= WCSVField(.AccountCode) & ","
                    If .DebitAmount - .CreditAmount < 0 Then
                        strData &= WCSVField("N".ToString)
                    Else
                        strData &= WCSVField("Y".ToString)
                    End If
                    strData &= vbCrLf
                End If
            End With
        Next

        If AddHeaders Then
            strHeader &= "TxDate,"
            strHeader &= "Description,"
            strHeader &= "Reference,"
            strHeader &= "Amount,"
            strHeader &= "UseTax,"
            strHeader &= "TaxType,"
            strHeader &= "Tax Account,"
            strHeader &= "Tax,"
            strHeader &= "Project,"
            strHeader &= "Account,"
            strHeader &= "Is Debit"
            strHeader &= vbCrLf
        End If

        If strData.Length > 0 Then

            Dim sw As New System.IO.StreamWriter(FileName)
            Using (sw)
                sw.Write(strHeader & strData)
                sw.Close()
                sw.Dispose()
            End Using
        Else
            Throw New Exception("No journals have been created to export.")
        End If

    End Sub


    ''' <summary>
    ''' Example: Smith, J becomes "Smith, J" and He said "hi" becomes "He said ""hi"""; Nothing and
    ''' empty strings produce an empty field with no quotes.
    ''' </summary>
    Private Function WCSVField(ByVal FieldStr As String) As String

        If String.IsNullOrEmpty(FieldStr) Then Return ""

        ' Values containing a comma, a double quote or a line break are wrapped in double quotes,
        ' with embedded quotes doubled. All other values pass through unchanged.
        If FieldStr.Contains(",") Or FieldStr.Contains("""") Or FieldStr.Contains(vbCr) Or FieldStr.Contains(vbLf) Then FieldStr = """" & FieldStr.Replace("""", """""") & """"
        Return FieldStr
    End Function

    ''' <summary>
    ''' Returns the number 1 to 12 of the first period whose start and end columns, in the first
    ''' company_dim row, both hold dates and enclose dtDate inclusively; returns -1 when none does.
    ''' UsePriorYearPeriods picks the column family: per1_start..per12_end or
    ''' prior1_start..prior12_end. A period with either bound null is skipped. An empty company_dim
    ''' table makes Rows(0) throw.
    ''' </summary>
    Private Function DerivePeriodFromDate(ByVal dtDate As Date, ByVal UsePriorYearPeriods As Boolean) As Integer

        Dim oData As FENVELIN.CData = Nothing

        Try

            oData = New FENVELIN.CData(ConnectionString)

            Dim dtbCompany As DataTable = oData.GetDataTable("SELECT TOP 1 * FROM company_dim")

            Dim strPeriodType As String

            If UsePriorYearPeriods Then
                strPeriodType = "prior"
            Else
                strPeriodType = "per"
            End If

            For i As Integer = 1 To 12

                If Not IsDBNull(dtbCompany.Rows(0).Item(strPeriodType & i.ToString & "_start")) And Not IsDBNull(dtbCompany.Rows(0).Item(strPeriodType & i.ToString & "_end")) Then
                    ' Both bounds are inclusive and the comparison includes the time of day, so
                    ' when a stored end has no time part, a date later than midnight on that end
                    ' day falls outside the period.
                    If dtDate >= dtbCompany.Rows(0).Item(strPeriodType & i.ToString & "_start") And dtDate <= dtbCompany.Rows(0).Item(strPeriodType & i.ToString & "_end") Then
                        Return i
                    End If
                End If

            Next

            Return -1

        Catch ex As Exception
            Throw (ex)
        Finally
            ' The connection is closed whether a period was found, none was, or the query failed.
            oData.DisConnect()
            oData = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Only a period of -1 blocks the write. The message reports the journal date and the range
    ''' built by GetAcceptableJournalDateRange.
    ''' </summary>
    Public Overrides Sub Save()
        If JournalPeriod = -1 Then
            Throw New Exception("The Journal Entry has a date of " & dtJournalDate.ToString("dd MMM yyyy") & " which is out of the acceptable range for journal entries. Journals may only be posted in the current and prior financial years (between " & GetAcceptableJournalDateRange() & " ).")
        End If
        MyBase.Save()
    End Sub

    ''' <summary>
    ''' Builds the text "start and end" from prior1_start and per12_end of the first company_dim
    ''' row. A start on or before 1 Jan 1900 is replaced by two years before the end plus one day,
    ''' so per12_end 28 Feb 2024 gives 01 Mar 2022 and 28 Feb 2024.
    ''' </summary>
    Private Function GetAcceptableJournalDateRange() As String

        Dim dtbCompany As DataTable
        Dim dtEnd As Date
        Dim dtStart As Date

        Dim oData As New FENVELIN.CData(ConnectionString)

        dtbCompany = oData.GetDataTable("SELECT TOP 1 prior1_start, per12_end FROM company_dim")
        dtStart = dtbCompany.Rows(0).Item("prior1_start")
        dtEnd = dtbCompany.Rows(0).Item("per12_end")
        If dtStart <= CDate("01 Jan 1900") Then
            dtStart = dtEnd.AddYears(-2).AddDays(1)
        End If
        Dim strOut As String = dtStart.ToString("dd MMM yyyy") & " and " & dtEnd.ToString("dd MMM yyyy")
        dtbCompany = Nothing
        oData = Nothing
        Return strOut

    End Function

    ''' <summary>
    ''' Smallest id in company_dim, queried afresh on every read.
    ''' </summary>
    Public Overloads ReadOnly Property MinCompanyID() As Long
        Get
            Dim oData As New FENVELIN.CData(ConnectionString)
            Dim lngId As Long = CLng(oData.ExecuteScalar("SELECT MIN(id) FROM company_dim"))
            Return lngId
        End Get
    End Property

    ''' <summary>
    ''' Distinct jrnl_year values across the whole journals table, not filtered by company; each
    ''' read runs the query again.
    ''' </summary>
    Public ReadOnly Property GetListOfJournalYears() As ArrayList
        Get
            Dim oData As FENVELIN.CData = New FENVELIN.CData(ConnectionString)
            Dim jrnlyears As ArrayList = oData.GetDataArrayList("SELECT DISTINCT jrnl_year FROM journals")
            Return jrnlyears
        End Get
    End Property

End Class
