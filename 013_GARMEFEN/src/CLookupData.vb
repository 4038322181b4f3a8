' Holds parallel arrays of IDs, descriptions and optional codes; SSeek moves a single row pointer
' to the first matching ID, and Description and Code read the element at that pointer.
Option Explicit On

Public Class CLookupData

    Private marrIDs As Object
    Private marrDescs As Object
    Private marrCodes As Object
    Private mlngRowPointer As Long

    Public Sub Construct(ByVal arrIDs As Object, ByVal arrDescs As Object, Optional ByVal arrCodes As Object = Nothing)

        If Not Do1DArrayBoundsMatch(arrIDs, arrDescs) Then Err.Raise(1, "CLookupData.Construct", "Arrays dimensions incompatible.")
        If Not (arrCodes Is Nothing) Then
            If Not Do1DArrayBoundsMatch(arrIDs, arrCodes) Then Err.Raise(1, "CLookupData.Construct", "Arrays dimensions incompatible.")
        End If

        marrIDs = arrIDs
        marrDescs = arrDescs
        marrCodes = arrCodes

        ' Starting at the lower bound lets Description be read before any seek.
        mlngRowPointer = LBound(marrIDs)

    End Sub

    Public Function SSeek(ByVal ID As Object) As Boolean
        Dim lngLoop As Long

        ' A miss leaves the pointer at -1, so Description and Code must not be read until a seek
        ' succeeds.
        mlngRowPointer = -1
        For lngLoop = LBound(marrIDs) To UBound(marrIDs)
            If marrIDs(lngLoop) = ID Then
                mlngRowPointer = lngLoop
                Exit For
            End If
        Next

        SSeek = IIf(mlngRowPointer = -1, False, True)
    End Function

    Public ReadOnly Property Description() As Object
        Get
            Description = marrDescs(mlngRowPointer)

        End Get
    End Property

    Public ReadOnly Property Code() As Object
        Get
            Code = marrCodes(mlngRowPointer)
        End Get
    End Property


    ''' <summary>
    ''' Construct must run before SSeek, since LBound on Nothing fails.
    ''' </summary>
    Public Sub New()
        MyBase.new()

        marrIDs = Nothing
        marrDescs = Nothing
        marrCodes = Nothing
    End Sub

End Class
