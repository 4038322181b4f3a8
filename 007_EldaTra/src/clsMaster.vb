''' <summary>
''' Holds one record of the "master" entity on top of FENVELIN.CDataEntity: a password string and
''' two integer security settings. The constructor passes the names to the base class.
''' SetFieldPropertyMappings pairs each column with one of the three properties and a SQL format.
''' The other overrides are empty or return Nothing, so the class adds no children, foreign objects
''' or master relation.
''' </summary>
Public Class clsMaster
    Inherits FENVELIN.CDataEntity

    Private gStrPassword As String
    Private gIntSecurityOn As Integer
    Private gIntSecurityParadigm As Integer


    Public Property Password() As String
        Get
            Return gStrPassword
        End Get
        Set(ByVal Value As String)
            gStrPassword = Value
        End Set
    End Property

    Public Property SecurityOn() As Integer
        Get
            Return gIntSecurityOn
        End Get
        Set(ByVal Value As Integer)
            gIntSecurityOn = Value
        End Set
    End Property

    Public Property SecurityParadigm() As Integer
        Get
            Return gIntSecurityParadigm
        End Get
        Set(ByVal Value As Integer)
            gIntSecurityParadigm = Value
        End Set
    End Property

    Public Sub New(ByVal ConnectionString As String)
        ' Every entity here passes "id" and "Id" after its own name. clsMaster passes the
        ' connection string through unchanged.
        MyBase.New("master", "id", "Id", ConnectionString, True)
    End Sub
    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub
    Public Overrides Function GetNewInstance() As Object
        ' Reuses the base's ConnectionString, so the new empty instance points at the same
        ' connection.
        Return New clsMaster(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()
    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()
        ' Columns and properties are linked only by these strings. Renaming Password, SecurityOn
        ' or SecurityParadigm needs the same change here.
        AddFieldPropertyMap("pswd", "Password", FENVELIN.CData.SQLFormatEnum.Text)
        AddFieldPropertyMap("security_on", "SecurityOn", FENVELIN.CData.SQLFormatEnum.Number)
        AddFieldPropertyMap("security_paradigm", "SecurityParadigm", FENVELIN.CData.SQLFormatEnum.Number)
    End Sub

    Protected Overrides Sub SetForeignObjectExposers()
    End Sub

    'Called when relationship is estableshed between this and the parent object
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object
        ' Always returns Nothing, whatever masterRelation is.
        Return Nothing
    End Function
End Class
