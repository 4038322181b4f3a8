''' <summary>
''' Splits a tree node key at its second dot. Example: "Chart.XX.12" gives ClassID "Chart.XX" and
''' UniqueID "12".
''' </summary>
Public Class CTreeObjIdentifier


#Region "Construction"

    Sub New(ByVal Identifier As String)
        mstrID = Identifier
    End Sub

#End Region

#Region "Class elements"
    Private mstrID As String

    ''' <summary>
    ''' Part of the key before the second '.'
    ''' </summary>
    ''' <value>ex. Chart.XX</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ClassID() As String
        Get
            ClassID = mstrID.Substring(0, Me.GetSecondOccurenceOfDot)
        End Get
    End Property

    ''' <summary>
    ''' Part of the key after the second '.'
    ''' </summary>
    ''' <value>ex. <i>nn</i></value>
    ''' <remarks></remarks>
    Public ReadOnly Property UniqueID() As String
        Get
            UniqueID = mstrID.Substring(Me.GetSecondOccurenceOfDot + 1)
        End Get
    End Property

#End Region

#Region "Private functions"
    ''' <summary>
    ''' Returns -1 when the key has fewer than two dots. In that case ClassID throws
    ''' ArgumentOutOfRangeException and UniqueID returns the whole key.
    ''' </summary>
    Private Function GetSecondOccurenceOfDot() As Integer
        Dim intIndex As Integer
        intIndex = mstrID.IndexOf(".")
        intIndex = mstrID.IndexOf(".", intIndex + 1)
        Return intIndex
    End Function

#End Region


End Class
