' Maps rows of the licence table to a name and a numeric licence type, and finds a row by its
' exact name.
Imports FENVELIN.CData

Public Class TorteFene
    Inherits FENVELIN.CDataEntity

    Private mstrName As String = ""
    ''' <summary>
    ''' Held as a string. LicenseType converts a Long into it on set and back with CLng on get.
    ''' </summary>
    Private mlngLicenseType As String

    Public Property LicenseType() As Long
        Get
            Return CLng(mlngLicenseType)
        End Get
        Set(ByVal Value As Long)
            mlngLicenseType = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub


    Public Overrides Function GetNewInstance() As Object
        Return New TorteFene(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()

        AddFieldPropertyMap("name", "Name", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("lic_type", "LicenseType", SQLFormatEnum.NumberFormat)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New("licence", "id", "ID", ConnectionString, True)

    End Sub

    ''' <summary>
    ''' Searches on name through a two-by-one criteria array (name, value) and returns the first
    ''' match, or Nothing when no row has that name.
    ''' </summary>
    Public Function GetByName(ByVal Name As String) As TorteFene
        Dim oW(1, 0) As Object
        oW(0, 0) = "name"
        oW(1, 0) = Name
        For Each oL As TorteFene In GetSearchedListOf(oW)
            Return oL
        Next
    End Function

End Class
