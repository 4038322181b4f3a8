' Wraps the workbook's defined names. Names rebuilds a collection of Name objects from the
' definedName elements in the parent workbook's WBXDocument. Each Name keeps the workbook or
' worksheet it was listed under, so Delete can find and remove the matching element. Count and
' Item rebuild the collection from the XML on every call, so names added or removed through the
' XML show up on the next call. Adding goes through SetNamedRange and is allowed only when the
' collection belongs to a workbook.
Imports System.Xml.Linq
Imports <xmlns="http://schemas.openxmlformats.org/spreadsheetml/2006/main">

Public Class Name
    Private mstrName As String
    Private mstrValue As String
    Private mintIndex As Int32
    ''' <summary>
    ''' Holds either the Workbook or the Worksheet the name was listed under. Delete uses its type
    ''' to decide whether localSheetId must also match.
    ''' </summary>
    Private mobjParent As Object

    Friend Sub New(ByVal parent As Object, ByVal name As String)
        mstrName = name
        mobjParent = parent
    End Sub

    Public Property Value As String
        Get
            Return mstrValue
        End Get
        Set(value As String)
            mstrValue = value
        End Set
    End Property

    Public ReadOnly Property Name As String
        Get
            Return mstrName
        End Get
    End Property

    Public ReadOnly Property Index As String
        Get
            Return mintIndex
        End Get
    End Property

    Public Sub Delete()
        '-- First find it
        Dim nameNode As XElement
        Dim sheetObj As Worksheet = Nothing
        Dim wbObj As Workbook

        ' A non-workbook parent is treated as a sheet, and its workbook is reached through its
        ' late-bound Parent.
        If TypeOf (mobjParent) Is Workbook Then
            wbObj = mobjParent
        Else
            wbObj = mobjParent.Parent
            sheetObj = mobjParent
        End If

        nameNode = Nothing
        If Not sheetObj Is Nothing Then
            ' A sheet-scoped name must match both the name and localSheetId, which is the sheet's Index - 1.
            nameNode = (From node In wbObj.WBXDocument.<workbook>.<definedNames>.<definedName> _
                        Where node.@name = Me.Name And node.@localSheetId = CStr(sheetObj.Index - 1) Select node).First
        Else
            ' With a workbook parent only the name is compared. The first definedName in document
            ' order with that name is removed, whatever its localSheetId.
            nameNode = (From node In wbObj.WBXDocument.<workbook>.<definedNames>.<definedName> _
                        Where node.@name = Me.Name Select node).First
        End If

        ' First throws when nothing matches, so deleting a name already gone from the XML fails
        ' before Remove. Remove changes WBXDocument in place.
        nameNode.Remove()
    End Sub
End Class

Public Class Names
    Private mclnNames As New Collection
    Private mobjParent As Object
    Private mblnSheetIsParent As Boolean = False
    Private mobjWB As Workbook
    Private mobjSheet As Worksheet

    ''' <summary>
    ''' Only a Workbook or a Worksheet is accepted. For a worksheet the owning workbook comes from
    ''' its Parent, because defined names live in the workbook XML.
    ''' </summary>
    Friend Sub New(ByVal parent As Object)
        mobjParent = parent
        If TypeOf (parent) Is Workbook Then
            mobjWB = parent
            mobjSheet = Nothing
        ElseIf TypeOf (parent) Is Worksheet Then
            mobjWB = parent.Parent
            mobjSheet = parent
            mblnSheetIsParent = True
        Else
            Throw New Exception("Invalid parent for Names object")
        End If
    End Sub

    Private Sub RefreshDefinedNames()
        '-- From the workbook, refresh the name(s) collection
        Dim definedNamesNodes As IEnumerable(Of XElement)
        Dim nmNode As XElement

        ' Cleared first so repeated refreshes do not pile up duplicates.
        mclnNames.Clear()
        Dim lookUpObj As Object
        If Not mblnSheetIsParent Then
            lookUpObj = mobjWB
        Else
            lookUpObj = mobjSheet
        End If

        definedNamesNodes = (From node In mobjWB.WBXDocument.<workbook>.<definedNames>.<definedName> Select node)

        ' For a sheet, a name is kept only when its localSheetId equals the zero-based sheet
        ' position, e.g. Index 3 matches localSheetId "2". A workbook parent keeps every
        ' definedName, sheet-scoped ones included.
        If mblnSheetIsParent Then
            Dim sheetIndex As Integer = mobjSheet.Index
            definedNamesNodes = (From x In definedNamesNodes _
                                 Where x.@localSheetId = CStr(sheetIndex - 1))
        End If

        For Each nmNode In definedNamesNodes

            Dim sIndex As String
            Dim sName As String
            Dim sValue As String

            sIndex = nmNode.@localSheetId
            sName = nmNode.@name
            sValue = nmNode.Value

            ' Each Name gets the same workbook or sheet used for filtering, so a later Delete
            ' searches with that scope.
            mclnNames.Add(New Name(lookUpObj, sName) With _
                          {.Value = sValue})
        Next
    End Sub

    Public Sub Add(ByVal Name As String, ByVal RefersToR1C1 As String)
        If TypeOf Me.Parent Is Workbook Then
            '-- Refersto would look like this :  "='Timing Tool'!$D$2:$D$30"
            '-- Let us strip the leading "="  if any
            Dim sTmp As String
            sTmp = RefersToR1C1

            ' For example, "=Sheet1!$A$1" becomes "Sheet1!$A$1", since definedName text is stored
            ' without the equals sign.
            If Left(sTmp, 1) = "=" Then
                sTmp = Mid(sTmp, 2)
            End If

            ' Arguments go in by position: no sheet, Hidden True, ForceAdd False. An existing
            ' definedName of that name gets its value replaced, and a new one is written with
            ' hidden="1".
            SetNamedRange(Me.Parent, Name, sTmp, , True, False)
        Else
            Throw New Exception("Names.Add not supported on " & Me.Parent.ToString)
        End If
    End Sub

    Public ReadOnly Property Parent() As Object
        Get
            Return mobjParent
        End Get
    End Property

    Public ReadOnly Property Count() As Int32
        Get
            RefreshDefinedNames()
            Return mclnNames.Count
        End Get
    End Property

    ''' <summary>
    ''' A numeric index is a 1-based position in document order after the refresh. Any other value
    ''' is compared with Name, and the loop runs to the end, so among duplicates the last match
    ''' wins.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Object) As Name
        Get
            Dim nm As Name = Nothing

            RefreshDefinedNames()
            For i As Integer = 1 To mclnNames.Count
                If IsNumeric(index) Then
                    If i = index Then
                        nm = mclnNames(i)
                    End If
                Else
                    If mclnNames(i).Name = index Then
                        nm = mclnNames(i)
                    End If
                End If
            Next

            If nm Is Nothing Then
                If IsNumeric(index) Then
                    ' Indexing one past the end makes the Collection raise its own out-of-range
                    ' error, so a numeric miss fails like a bad Collection index.
                    Dim x = mclnNames(mclnNames.Count + 1)
                Else
                    Throw New Exception("Invalid name : " & index)
                End If
            End If
            Return (nm)
        End Get
    End Property
End Class
