''' <summary>
''' One user-selected derived variable of a software package, as its DeriveVariableN setting holds
''' it ("USERVAR||...").
''' </summary>
Public Class ALDerivedVariableInfo

    Private mstrVariableInfo As String

    Public Sub New(ByVal VariableInfo As String)
        mstrVariableInfo = VariableInfo
    End Sub

End Class
