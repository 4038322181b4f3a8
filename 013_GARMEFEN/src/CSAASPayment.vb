' Maps a saas_payments row: a payment for a sale, with its method, processor, processor reference,
' date, amount, gateway text and the accessor who captured it. The three key properties store only
' ids. Sale, PaymentMethod and PaymentProcessor load their rows on first read and then return that
' cached object. Nothing is checked when a key is assigned, so a bad id only surfaces as an
' exception on the first read of the matching object.
Imports FENVELIN

<ElneLia()> _
Public Class CSAASPayment
    Inherits CDataEntity

    Public Sub New()
        MyBase.New("saas_payments", "id", "ID", New CSAASDB("").ConnectionString, True)
    End Sub


    Private mlngSaleID As Long
    Private mobjSale As CSAASSale
    ''' <summary>
    ''' Typed as PaymentMethodEnum though the column is numeric; its numbers must match
    ''' saas_paymentmethod ids for PaymentMethod to find the row.
    ''' </summary>
    Private mlngPaymentmethodID As CSAASPaymentMethod.PaymentMethodEnum
    Private mobjPaymentMethod As CSAASPaymentMethod
    Private mlngPaymentProcessorID As Long
    Private mobjPaymentProcessor As CSAASPaymentProcessor
    Private mstrProcessorRef As String
    Private mdtPayment As Date
    Private mdblPmtAmount As Double
    Private mdtStamp As Date
    Private mlngCapturedByAccessorID As Long
    Private mstrPaymentGateway As String

    Public Property FKSaleID() As Long
        Get
            Return mlngSaleID
        End Get
        Set(ByVal Value As Long)
            mlngSaleID = Value
        End Set
    End Property
    ''' <summary>
    ''' Static locals in an instance property belong to each object, so the lookup runs once per
    ''' payment. The flag is set before the lookup, so if it throws, later reads return Nothing
    ''' instead of throwing again. Changing FKSaleID after the first read does not reload Sale.
    ''' </summary>
    Public ReadOnly Property Sale() As CSAASSale
        Get
            Static mblnChecked As Boolean
            If Not mblnChecked Then
                mblnChecked = True
                Dim oLookup As New CSAASSale()
                If oLookup.GetByID(FKSaleID) = True Then
                    mobjSale = oLookup
                Else
                    Throw New Exception("Invalid Sale ID : " & FKSaleID)
                End If
            End If
            Return mobjSale
        End Get
    End Property

    Public Property FKPaymentmethodId() As CSAASPaymentMethod.PaymentMethodEnum
        Get
            Return mlngPaymentmethodID
        End Get
        Set(ByVal Value As CSAASPaymentMethod.PaymentMethodEnum)
            mlngPaymentmethodID = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads by the enum value; for eCheque it asks GetByID for id 3. Uses the same once-only
    ''' caching as Sale.
    ''' </summary>
    Public ReadOnly Property PaymentMethod() As CSAASPaymentMethod
        Get
            Static mblnChecked As Boolean
            If Not mblnChecked Then
                mblnChecked = True
                Dim oLookup As New CSAASPaymentMethod()
                If oLookup.GetByID(FKPaymentmethodId) = True Then
                    mobjPaymentMethod = oLookup
                Else
                    Throw New Exception("Invalid Sale ID : " & FKPaymentmethodId)
                End If
            End If
            Return mobjPaymentMethod
        End Get
    End Property

    Public Property FKPaymentProcessorID() As Long
        Get
            Return mlngPaymentProcessorID
        End Get
        Set(ByVal Value As Long)
            mlngPaymentProcessorID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same once-only pattern; a processor id with no row throws on the first read only.
    ''' </summary>
    Public ReadOnly Property PaymentProcessor() As CSAASPaymentProcessor
        Get
            Static mblnChecked As Boolean
            If Not mblnChecked Then
                mblnChecked = True
                Dim oLookup As New CSAASPaymentProcessor()
                If oLookup.GetByID(FKPaymentProcessorID) = True Then
                    mobjPaymentProcessor = oLookup
                Else
                    Throw New Exception("Invalid payment processor id : " & FKPaymentProcessorID)
                End If
            End If
            Return mobjPaymentProcessor
        End Get
    End Property

    Public Property ProcessorReference() As String
        Get
            Return mstrProcessorRef
        End Get
        Set(ByVal Value As String)
            mstrProcessorRef = Value
        End Set
    End Property

    Public Property PaymentDate() As Date
        Get
            Return mdtPayment
        End Get
        Set(ByVal Value As Date)
            mdtPayment = Value
        End Set
    End Property

    ''' <summary>
    ''' A Double, written unquoted as a number.
    ''' </summary>
    Public Property PaymentAmount() As Double
        Get
            Return mdblPmtAmount
        End Get
        Set(ByVal Value As Double)
            mdblPmtAmount = Value
        End Set
    End Property

    Public Property FKCapturedByAccessorID() As Long
        Get
            Return mlngCapturedByAccessorID
        End Get
        Set(ByVal Value As Long)
            mlngCapturedByAccessorID = Value
        End Set
    End Property

    Public Property PaymentGateway() As String
        Get
            Return mstrPaymentGateway
        End Get
        Set(ByVal Value As String)
            mstrPaymentGateway = Value
        End Set
    End Property

    ''' <summary>
    ''' Mapped to dt_stamp like the other entities, but settable only through
    ''' _setreadonlyprop_DateStamp.
    ''' </summary>
    Public ReadOnly Property DateStamp() As Date
        Get
            Return mdtStamp
        End Get
    End Property
    Protected Sub _setreadonlyprop_DateStamp(ByVal dateStamp As System.DateTime)
        mdtStamp = dateStamp
    End Sub

    ''' <summary>
    ''' Uses the default constructor, so copies always use the connection CSAASDB builds from an
    ''' empty string.
    ''' </summary>
    Public Overrides Function GetNewInstance() As Object
        Return New CSAASPayment
    End Function

    ''' <summary>
    ''' The ids, amount and processor key are written as bare numbers, both dates with eDate, and
    ''' the reference and gateway as text.
    ''' </summary>
    Protected Overrides Sub SetFieldPropertyMappings()
        AddFieldPropertyMap("fk_sale_id", "FKSaleID", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
        AddFieldPropertyMap("fk_paymentmethod_id", "FKPaymentmethodId", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
        AddFieldPropertyMap("fk_paymentprocessor_id", "FKPaymentProcessorID", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
        AddFieldPropertyMap("sprocessor_ref", "ProcessorReference")
        AddFieldPropertyMap("pmt_date", "PaymentDate", CData.SQLFormatEnum.eDate)
        AddFieldPropertyMap("pmt_amount", "PaymentAmount", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
        AddFieldPropertyMap("dt_stamp", "DateStamp", CData.SQLFormatEnum.eDate)
        AddFieldPropertyMap("fk_capturedby_accessor_id", "FKCapturedByAccessorID", CData.SQLFormatEnum.eNumber_WithoutSingleQuotes)
        AddFieldPropertyMap("pmt_gwy", "PaymentGateway")
    End Sub

    ''' <summary>
    ''' Records the master only; no foreign key is chosen for any master type.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        Me.MasterRelation = masterRelation
    End Function

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub

End Class
