''' <summary>
''' Column info for MIMEBEX Worksheet
''' </summary>
Friend Class Column
    Private mlngColNr As Long


#Region "Constructor, init etc"


    ''' <summary>
    ''' Column nummer
    ''' </summary>
    Friend Sub New(ByVal colNr As Integer)
        ' The Integer is widened to Long, so ColumnNr never goes out of range.
        mlngColNr = colNr
    End Sub
#End Region

#Region "Privates, when public: SharedPropertys"
    ''' <summary>
    ''' Column number
    ''' </summary>
    Friend ReadOnly Property ColumnNr() As Long
        Get
            Return mlngColNr
        End Get
    End Property

#End Region

End Class
