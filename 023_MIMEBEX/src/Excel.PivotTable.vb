''' <summary>
''' Declares an empty PivotTable class and a PivotTables class that holds a private Collection.
''' </summary>
Public Class PivotTable

End Class

Public Class PivotTables
    Private mclnPT As New Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Friend means only code in this assembly can create one.
    ''' </summary>
    Friend Sub New(ByVal ws As Worksheet)
    End Sub

End Class
