''' <summary>
''' Holds one row number as a Range end, widened from Integer to Long.
''' </summary>
Friend Class Row
    Private mlngRowNr As Long

    Friend Sub New(ByVal rowNr As Integer)
        mlngRowNr = rowNr
    End Sub

    Friend ReadOnly Property RowNr() As Long
        Get
            Return mlngRowNr
        End Get
    End Property

End Class
