''' <summary>
''' Holds one row of the company_dim table as a FENVELIN.CDataEntity. The constructor gives the base
''' the table name, the pair "id"/"ID" and the connection string. SetFieldPropertyMappings then
''' pairs each further column with a property and a FENVELIN.CData SQL format. The company's code,
''' name, financial year, consolidation code and the start and end dates of periods 1 and 12 live in
''' plain backing fields, with no checks on set. FirstRecordID goes past the entity and asks the
''' same database for the lowest id.
''' </summary>
Public Class ALCompany
    Inherits FENVELIN.CDataEntity

    Private mstrCode As String
    Private mstrName As String
    Private mlngFinancialYear As Long
    Private mdtPeriod1Start As Date
    Private mdtPeriod1End As Date
    Private mdtPeriod12Start As Date
    Private mdtPeriod12End As Date
    Private mstrConsolidationCode As String

    Public Property Code() As String
        Get
            Code = mstrCode
        End Get
        Set(ByVal value As String)
            mstrCode = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property
    Public Property FinancialYear() As Long
        Get
            FinancialYear = mlngFinancialYear
        End Get
        Set(ByVal value As Long)
            mlngFinancialYear = value
        End Set
    End Property

    Public ReadOnly Property CodeAndName() As String
        Get
            ' Joins code and name with " - ". For example, Code "C01" and Name "Head Office" give
            ' "C01 - Head Office", and a Code never set adds an empty string, giving " - Head
            ' Office".
            CodeAndName = Me.Code & " - " & Me.Name
        End Get
    End Property
    Public Property ConsolidationCode() As String
        Get
            ConsolidationCode = mstrConsolidationCode
        End Get
        Set(ByVal value As String)
            mstrConsolidationCode = value
        End Set
    End Property
    Public Property Period1Start() As Date
        Get
            Period1Start = mdtPeriod1Start
        End Get
        Set(ByVal value As Date)
            mdtPeriod1Start = value
        End Set
    End Property

    Public Property Period1End() As Date
        Get
            Period1End = mdtPeriod1End
        End Get
        Set(ByVal value As Date)
            mdtPeriod1End = value
        End Set
    End Property

    Public Property Period12Start() As Date
        Get
            Period12Start = mdtPeriod12Start
        End Get
        Set(ByVal value As Date)
            mdtPeriod12Start = value
        End Set
    End Property

    Public Property Period12End() As Date
        Get
            Period12End = mdtPeriod12End
        End Get
        Set(ByVal value As Date)
            mdtPeriod12End = value
        End Set
    End Property

    Public Overrides Sub AddChild(ByVal obj As Object)

    End Sub

    Public Overrides Function GetNewInstance() As Object
        ' Builds a blank company on the same connection string; none of this instance's values are
        ' carried over.
        GetNewInstance = New ALCompany(Me.ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        Me.AddFieldPropertyMap("code", "Code", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("name", "Name", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("financial_year", "FinancialYear", FENVELIN.CData.SQLFormatEnum.eALString)
        Me.AddFieldPropertyMap("per1_start", "Period1Start", FENVELIN.CData.SQLFormatEnum.eALDate)
        Me.AddFieldPropertyMap("per1_end", "Period1End", FENVELIN.CData.SQLFormatEnum.eALDate)
        Me.AddFieldPropertyMap("per12_start", "Period12Start", FENVELIN.CData.SQLFormatEnum.eALDate)
        Me.AddFieldPropertyMap("per12_end", "Period12End", FENVELIN.CData.SQLFormatEnum.eALDate)
        Me.AddFieldPropertyMap("consolidation_code", "ConsolidationCode", FENVELIN.CData.SQLFormatEnum.eALString)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

    Public Sub New(ByVal ConnectionString As String)

        MyBase.New("company_dim", "id", "ID", ConnectionString, True)
        ' Name starts as an empty string rather than Nothing; the other string fields stay Nothing
        ' until they are set or loaded.
        mstrName = ""
    End Sub

    Public ReadOnly Property FirstRecordID() As Long
        Get
            Dim lngRet As Long
            Dim data As New FENVELIN.CData(Me.ConnectionString)
            ' MIN over an empty company_dim returns NULL, and MapNull is given 0 as the value to
            ' use then, so an empty table yields 0; ids 4, 7 and 9 yield 4. A new FENVELIN.CData
            ' is created on each read, so every call queries the database afresh.
            lngRet = modCommonExtensions.MapNull(data.ExecuteScalar("SELECT MIN(id) FROM company_dim"), 0)
            FirstRecordID = lngRet
        End Get
    End Property

End Class
