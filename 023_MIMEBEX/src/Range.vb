''' <summary>
''' Describes a rectangular block of a worksheet by its two ends, which are both Cell, both Row,
''' both Column or both Range objects, plus a parent object and a RangeType tag. A range is built
''' either by parsing an absolute address string into those ends or from ends passed in directly,
''' and both paths store them through MakeRange. Rows, Columns and Cells turn a cell-based range
''' into a child range whose parent is this range and whose tag is Rows, Columns or Cells. Item then
''' picks one row, column or cell from such a child according to its tag, and Count sizes Rows and
''' Columns children.
''' </summary>
Public Class Range
    Private mstrName As String
    Private mobjParent As Object
    ''' <summary>
    ''' Start and end of the range; MakeRange ensures both are of the same kind.
    ''' </summary>
    Private mobjRangeStart As Object
    Private mobjRangeEnd As Object
    Private mlngRowIndex As Nullable(Of Long)
    Private mlngColIndex As Nullable(Of Long)
    ''' <summary>
    ''' Stays at its default 0, which is not a RangeTypeEnum member, until a caller sets RangeType;
    ''' the constructors and MakeRange never set it.
    ''' </summary>
    Private mlngRangeType As RangeTypeEnum

    ''' <summary>
    ''' The plural values mark the children that Item and Count understand; the singular values tag
    ''' what Item returns.
    ''' </summary>
    Public Enum RangeTypeEnum
        Normal = 1
        Rows = 2
        Columns = 3
        Cells = 4
        Row = 5
        Column = 6
        Cell = 7
    End Enum


    ''' <summary>
    ''' Exactly two "$" signs mean a whole-row form such as "$1:$3" or a whole-column form such as
    ''' "$A:$C"; any other count is treated as a cell block such as "$B$2:$D$5".
    ''' </summary>
    Friend Sub New(ByVal parent As Object, ByVal rangeAddress As String)
        If Len(rangeAddress) - Len(Replace(rangeAddress, "$", "")) = 2 Then
            Dim rng, rng2 As String

            ' Splitting on ":" must give two parts; an address without a colon makes index (1)
            ' raise IndexOutOfRangeException, here and in the cell branch.
            rng = Replace(Split(rangeAddress, ":")(0), "$", "")
            rng2 = Replace(Split(rangeAddress, ":")(1), "$", "")
            ' The left part decides the kind: "1" is numeric, so both ends become Row objects,
            ' while "A" is not, so both become Column objects.
            If IsNumeric(rng) Then
                Dim rStart As New Row(CInt(rng))
                Dim rEnd As New Row(CInt(rng2))
                MakeRange(parent, rStart, rEnd)
                Exit Sub
            Else
                Dim rStart As New Column(GetIntFromColumnName(rng))
                Dim rEnd As New Column(GetIntFromColumnName(rng2))
                MakeRange(parent, rStart, rEnd)
                Exit Sub
            End If
        End If
        Dim c1, c2 As Cell
        ' For "$B$2:$D$5" the dollar-free halves are "B2" and "D5"; r1 and c11 take the letters,
        ' and removing those letters leaves the row texts "2" and "5".
        Dim r1 As String = GetAlphaPart(Replace(Split(rangeAddress, ":")(0), "$", ""))
        Dim r2 As String = Replace(Replace(Split(rangeAddress, ":")(0), "$", ""), r1, "")
        Dim c11 As String = GetAlphaPart(Replace(Split(rangeAddress, ":")(1), "$", ""))
        Dim c22 As String = Replace(Replace(Split(rangeAddress, ":")(1), "$", ""), c11, "")
        ' Cell takes the row text first and the column number second, so c2 is the top-left start
        ' and c1 the bottom-right end.
        c2 = New Cell(r2, GetIntFromColumnName(r1))
        c1 = New Cell(c22, GetIntFromColumnName(c11))
        MakeRange(parent, c2, c1)


    End Sub

    ''' <summary>
    ''' Assigns the fields only after every check passes, so a rejected extent leaves nothing
    ''' stored.
    ''' </summary>
    Private Sub MakeRange(ByVal parent As Object, ByVal rangeStart As Object, Optional rangeEnd As Object = Nothing)
        ' Both ends must be the same kind; a missing rangeEnd (Nothing) matches no TypeOf test, so
        ' it is rejected here.
        If Not (TypeOf (rangeStart) Is Cell And TypeOf (rangeEnd) Is Cell) And
            Not (TypeOf (rangeStart) Is Column And TypeOf (rangeEnd) Is Column) And
            Not (TypeOf (rangeStart) Is Row And TypeOf (rangeEnd) Is Row) And
            Not (TypeOf (rangeStart) Is Range And TypeOf (rangeEnd) Is Range) Then
            Throw New Exception("Range only supports Cell,Column,Row,Range objects for extent")
        End If

        ' The start may not lie below or to the right of the end. Equal ends are allowed, which
        ' Item relies on for single-cell, single-row and single-column ranges; Range-typed ends
        ' get no order check.
        If TypeOf (rangeStart) Is Cell Then
            If DirectCast(rangeStart, Cell).RowNumber > DirectCast(rangeEnd, Cell).RowNumber Then
                Throw New Exception("Invalid range extent")
            End If
            If DirectCast(rangeStart, Cell).ColumnNumber > DirectCast(rangeEnd, Cell).ColumnNumber Then
                Throw New Exception("Invalid range extent")
            End If
        End If
        If TypeOf (rangeStart) Is Column Then
            If DirectCast(rangeStart, Column).ColumnNr > DirectCast(rangeEnd, Column).ColumnNr Then
                Throw New Exception("Invalid range extent")
            End If
        End If
        If TypeOf (rangeStart) Is Row Then
            If DirectCast(rangeStart, Row).RowNr > DirectCast(rangeEnd, Row).RowNr Then
                Throw New Exception("Invalid range extent")
            End If
        End If

        mobjParent = parent
        mobjRangeStart = rangeStart
        mobjRangeEnd = rangeEnd
    End Sub

    ''' <summary>
    ''' RangeType is left for the caller to set, as Item, Rows, Columns and Cells do right after
    ''' construction.
    ''' </summary>
    Friend Sub New(ByVal parent As Object, ByVal rangeStart As Object, Optional rangeEnd As Object = Nothing)
        MakeRange(parent, rangeStart, rangeEnd)


    End Sub


    Public ReadOnly Property TypeOfRange() As RangeTypeEnum
        Get
            Return mlngRangeType
        End Get
    End Property

    Protected Property RangeType As RangeTypeEnum
        Get
            Return mlngRangeType
        End Get
        Set(value As RangeTypeEnum)
            mlngRangeType = value
        End Set
    End Property

    ''' <summary>
    ''' The name is stored before the parent is checked, so it stays in mstrName even when the
    ''' setter then throws.
    ''' </summary>
    Public WriteOnly Property Name() As String
        Set(ByVal value As String)
            mstrName = value
            If TypeOf (mobjParent) Is Workbook Then
                Throw New Exception("Can't set Name for Range on Workbook yet")
            End If
            If TypeOf (mobjParent) Is Worksheet Then
                ' This is a late-bound call through the Object field; the Worksheet decides what
                ' naming the range means.
                mobjParent.SetRangeDotName(Me, value)
            Else
                Throw New Exception("Can't set Name for Range when Parent is " & mobjParent.ToString)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds an absolute address in the same $ notation that the string constructor parses:
    ''' "$&lt;col&gt;$&lt;row&gt;:$&lt;col&gt;$&lt;row&gt;" for cells, "$&lt;col&gt;:$&lt;col&gt;"
    ''' for columns and "$&lt;row&gt;:$&lt;row&gt;" for rows.
    ''' </summary>
    Public ReadOnly Property Address() As String
        Get
            Dim strReturn As String = ""
            If TypeOf (mobjRangeStart) Is Cell Then
                strReturn = "$" & GetColumnNameFromInt(DirectCast(mobjRangeStart, Cell).ColumnNumber) & "$" & DirectCast(mobjRangeStart, Cell).RowNumber & ":" & "$" & GetColumnNameFromInt(DirectCast(mobjRangeEnd, Cell).ColumnNumber) & "$" & DirectCast(mobjRangeEnd, Cell).RowNumber
            ElseIf TypeOf (mobjRangeStart) Is Column Then
                strReturn = "$" & GetColumnNameFromInt(DirectCast(mobjRangeStart, Column).ColumnNr) & ":" & "$" & GetColumnNameFromInt(DirectCast(mobjRangeEnd, Column).ColumnNr)
            ElseIf TypeOf (mobjRangeStart) Is Row Then
                strReturn = "$" & DirectCast(mobjRangeStart, Row).RowNr & ":" & "$" & DirectCast(mobjRangeEnd, Row).RowNr
            ElseIf TypeOf (mobjRangeStart) Is Range Then
                Dim strStart, strEnd As String
                ' Nested ends give their own addresses; for "$B$2:$C$3" and "$E$5:$F$6" the result
                ' is "$B$2:$F$6", the first half of the start joined to the second half of the
                ' end.
                strStart = mobjRangeStart.Address()
                strEnd = mobjRangeEnd.Address()
                strReturn = Split(strStart, ":")(0) & ":" & Split(strEnd, ":")(1)
            Else
                Throw New Exception("Address property not implemented to return address for objects of type : " & TypeName(mobjRangeStart))
            End If
            Return strReturn
        End Get
    End Property

    ''' <summary>
    ''' Indexes are absolute sheet numbers, not offsets within this range, and the result takes this
    ''' range's parent. Only ranges tagged Cells, Rows or Columns yield a result; any other tag
    ''' returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal rowIndex As Object, Optional ByVal colIndex As Object = Nothing) As Range
        Get
            Dim rReturn As Range = Nothing
            If RangeType = RangeTypeEnum.Cells Then
                If colIndex Is Nothing Then
                    Throw New Exception("No column index specified for Cells")
                End If
                ' Start and end are the same cell, so the result covers exactly one cell.
                rReturn = New Range(mobjParent, New Cell(CLng(rowIndex), CLng(colIndex)), New Cell(CLng(rowIndex), CLng(colIndex)))
                rReturn.RangeType = RangeTypeEnum.Cell
            End If
            If RangeType = RangeTypeEnum.Rows Then
                If Not colIndex Is Nothing Then
                    Throw New Exception("Too many arguments specified for Rows")
                End If

                rReturn = New Range(mobjParent, New Row(CInt(rowIndex)), New Row(CInt(rowIndex)))
                rReturn.RangeType = RangeTypeEnum.Row
            End If
            If RangeType = RangeTypeEnum.Columns Then
                If Not colIndex Is Nothing Then
                    Throw New Exception("Too many arguments specified for Columns")
                End If

                ' For a Columns range, the single argument is the column number.
                rReturn = New Range(mobjParent, New Column(CInt(rowIndex)), New Column(CInt(rowIndex)))
                rReturn.RangeType = RangeTypeEnum.Column
            End If
            Return rReturn
        End Get
    End Property

    ''' <summary>
    ''' Counts both ends inclusively; for example, rows 3 to 7 give 7 - 3 + 1 = 5. Only the Rows and
    ''' Columns tags are accepted, so Count on a Cells range throws.
    ''' </summary>
    Private Function GetRightCount() As Long
        If RangeType = RangeTypeEnum.Rows Then
            Return DirectCast(mobjRangeEnd, Row).RowNr - DirectCast(mobjRangeStart, Row).RowNr + 1
        End If
        If RangeType = RangeTypeEnum.Columns Then
            Return DirectCast(mobjRangeEnd, Column).ColumnNr - DirectCast(mobjRangeStart, Column).ColumnNr + 1
        End If
        Throw New Exception("Count property invalid on this type of range : " & RangeType.ToString)
    End Function
    ''' <summary>
    ''' Needs cell ends. The cells' row numbers become Row ends, and this range becomes the child's
    ''' parent, so Worksheet and Name on the child throw because that parent is not a Worksheet.
    ''' </summary>
    Public ReadOnly Property Rows() As Range
        Get
            If Not TypeOf (mobjRangeStart) Is Cell Then
                Throw New Exception("Can't access Rows property on this type of Range : " & RangeType.ToString)
            End If
            Dim rReturn As New Range(Me, New Row(DirectCast(mobjRangeStart, Cell).RowNumber), New Row(DirectCast(mobjRangeEnd, Cell).RowNumber))
            rReturn.RangeType = RangeTypeEnum.Rows
            Return rReturn
        End Get
    End Property


    ''' <summary>
    ''' Works like Rows, but uses the cells' column numbers.
    ''' </summary>
    Public ReadOnly Property Columns() As Range
        Get
            If Not TypeOf (mobjRangeStart) Is Cell Then
                Throw New Exception("Can't access Columns property on this type of Range : " & RangeType.ToString)
            End If
            Dim rReturn As New Range(Me, New Column(DirectCast(mobjRangeStart, Cell).ColumnNumber), New Column(DirectCast(mobjRangeEnd, Cell).ColumnNumber))
            rReturn.RangeType = RangeTypeEnum.Columns
            Return rReturn
        End Get
    End Property

    Public ReadOnly Property Cells() As Range
        Get
            ' Reuses the same end objects, of any kind, and only changes the tag to Cells so that
            ' Item can pick single cells.
            Dim rReturn As New Range(Me, mobjRangeStart, mobjRangeEnd)
            rReturn.RangeType = RangeTypeEnum.Cells
            Return rReturn
        End Get
    End Property

    Public ReadOnly Property Count() As Long
        Get
            Return GetRightCount()
        End Get
    End Property

    Public Property Value() As Object
        Get
            Return Nothing
        End Get
        Set(ByVal value As Object)

        End Set
    End Property

    Public ReadOnly Property Worksheet() As Worksheet
        Get
            ' Only a range whose parent is a Worksheet can answer; children from Rows, Columns and
            ' Cells have a Range parent and throw.
            If TypeOf (mobjParent) Is Worksheet Then
                Return DirectCast(mobjParent, Worksheet)
            End If
            Throw New Exception("Can't return worksheet from range when parent is " & mobjParent.ToString & vbCrLf & "Still to be implemented")
        End Get
    End Property

End Class
