''' <summary>
''' Wraps one operator code from Types. The SQL providers map the code to text, and CDEExpr checks
''' it for IN.
''' </summary>
Public Class CDEExprOperator
    Private mlngOperator As Types
    Public Sub New(ByVal op As Types)
        mlngOperator = op
    End Sub

    Public Enum Types
        otEqualTo = 1
        otLTEqualTo = 2
        otGTEqualTo = 3
        otLIKE = 4
        otIN = 5
        otLessThan = 6
        otGreaterThan = 7
        otIsNull = 8
        otIsNotNull = 9
        ' The names the callers in other parts use for the same operators.
        EqualsTo = otEqualTo
        Equal = otEqualTo
        [Equals] = otEqualTo
        eEq = otEqualTo
        eIs = otEqualTo
        eIn = otIN
        isin = otIN
        IN_LIST = otIN
        SMALLER_EQUAL = otLTEqualTo
        eGreaterThanOrEqualTo = otGTEqualTo
        eLessThan = otLessThan
    End Enum

    ReadOnly Property Type() As CDEExprOperator.Types
        Get
            Return mlngOperator
        End Get
    End Property

End Class
