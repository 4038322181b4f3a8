Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GARMEFEN.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SELECT DISTINCT BSPERIOD.ACCOUNT_ID as BS_ACCOUNT_ID, COALESCEDOUBLERECURRENTSIGNED([BSPERIOD]![OPENING_BAL_AMOUNT],[BSPERIOD]![DEBIT_AMOUNT]-[BSPERIOD]![CREDIT_AMOUNT]) AS BS_CheckBalance
        '''FROM PERIOD AS PROFIT_LOSS_PERIOD INNER JOIN (PERIOD AS BSPERIOD INNER JOIN CHART_OF_ACCT ON (BSPERIOD.ACCOUNT_ID = CHART_OF_ACCT.ID) AND (BSPERIOD.COMPANY_ID = CHART_OF_ACCT.COMPANY_ID)) ON (PROFIT_LOSS_PERIOD.PERIOD_END_DATE = BSPERIOD.PERIOD_END_DATE) AND (PROFIT_LOSS_PERIOD.COMPANY_ID = BSPERIOD.COMPANY_ID)
        '''WHERE  ((CHART_OF_ACCT.ID) Not In (2,17,18,19,20,21,22,23)) AND (BSPERIOD.COMPANY_ID=1) AND PROFIT_LOSS_PERIOD.EACH_YEAR_END_DATE>=&quot;2000/01/01&quot; AND [PROFIT_LOSS_PERIOD].PERIOD_END_DATE&lt;=&quot;2001/12/31&quot;
        '''GROUP BY [PROFIT_LOSS_PERIOD].YEAR,
        '''BSPERIOD.ACCOUNT_ID,
        '''BSPERIOD.PERI [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property BalanceCheckBS_SQL() As String
            Get
                Return ResourceManager.GetString("BalanceCheckBS_SQL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to SELECT [PROFIT_LOSS_PERIOD].YEAR,
        '''BSPERIOD.ACCOUNT_ID,
        '''BSPERIOD.PERIOD_END_DATE,
        '''COALESCETHREERECURRENTSIGNED([BSPERIOD]![OPENING_BAL_AMOUNT],[PERIODS_C]![OPENING_BAL_AMOUNT],[BSPERIOD]![CREDIT_AMOUNT]+[BSPERIOD]![DEBIT_AMOUNT]-[BSPERIOD]![CLOSING_BAL_AMOUNT]) AS BS_CheckBalance
        '''FROM (PERIOD AS PERIODS_C LEFT JOIN CHART_OF_ACCT ON PERIODS_C.ACCOUNT_ID=CHART_OF_ACCT.ID) RIGHT JOIN (PERIOD AS PROFIT_LOSS_PERIOD RIGHT JOIN PERIOD AS BSPERIOD ON PROFIT_LOSS_PERIOD.COMPANY_ID=BSPERIOD.COMPANY_ID) ON (PERIODS_C.PERIOD_END_DATE=DATEADD(&quot;d&quot;,-1,PROFIT_LOSS_PERIOD.EACH_YEAR_END_DATE)) AND (PERIODS_C.COMPANY_ID=PROFIT_LOSS_PERIOD.COMPANY_ID)
        '''WHERE (((CHART_ [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property BalanceCheckTB_SQL() As String
            Get
                Return ResourceManager.GetString("BalanceCheckTB_SQL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Database template file is not present / can not be located.
        '''</summary>
        Friend ReadOnly Property ErrDatabaseTemplateMissing() As String
            Get
                Return ResourceManager.GetString("ErrDatabaseTemplateMissing", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
