''' <summary>
''' MIMEBEX equivalent of Excel Workbook Cell 
''' </summary>
''' <remarks>
''' Worksheet cell is extracted by the ValueGet event  
''' on each call made to the cell Value property. 
''' Cell is updated by triggering cell events into XDocWorksheet Document object.
''' </remarks>
Public Class Cell
    ''' <summary>
    ''' Row and column are fixed at construction and identify the cell to the event handlers.
    ''' </summary>
    Private mlngRowNr As Long
    Private mlngColNr As Long
    Private mobjVal As Object
#Region "Events"
    ''' <summary>
    ''' Cell change event handler
    ''' </summary>
    Friend Event ValueSet(ByVal rowNr As Long, ByVal colNr As Long, ByVal value As Object)

    ''' <summary>
    ''' Get cell value event handler
    ''' </summary>
    Friend Event ValueGet(ByVal rowNr As Long, ByVal colNr As Long)

#End Region

#Region "Constructor, Init etc"

    ''' <summary>
    ''' ReadOnly Row number
    ''' </summary>
    Public ReadOnly Property RowNumber() As Long
        Get
            Return mlngRowNr
        End Get
    End Property

    ''' <summary>
    ''' ReadOnly Column
    ''' </summary>
    Public ReadOnly Property ColumnNumber() As Long
        Get
            Return mlngColNr
        End Get
    End Property

    ''' <summary>
    ''' Constructor on row and column number
    ''' </summary>
    Friend Sub New(ByVal rowNr As Long, ByVal colNr As Long)
        mlngRowNr = rowNr
        mlngColNr = colNr
    End Sub

    ''' <summary>
    ''' Reads the value X document in worksheet
    ''' </summary>
    Friend Sub SetReadValue(ByVal val As Object)
        mobjVal = val
    End Sub


#End Region

#Region "Properties"
    ''' <summary>
    ''' Cell value
    ''' </summary>
    Public Property Value() As Object
        Get

            ' A handler is expected to call SetReadValue during this event. Otherwise the last
            ' assigned value is returned.
            RaiseEvent ValueGet(mlngRowNr, mlngColNr)
            Return mobjVal
        End Get
        Set(ByVal value As Object)
            ' The value is stored before the event is raised, so the handler and later reads both
            ' see it.
            mobjVal = value
            RaiseEvent ValueSet(mlngRowNr, mlngColNr, mobjVal)
        End Set
    End Property

#End Region
End Class
