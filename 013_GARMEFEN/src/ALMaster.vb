Imports FENVELIN.CData

''' <summary>
''' Row of the "master" table holding a name and the metabase version string. Both are mapped as
''' plain strings with no parsing.
''' </summary>
Public Class ALMaster
    Inherits FENVELIN.CDataEntity

    ''' <summary>
    ''' Name starts as an empty string while MetabaseVersion starts as Nothing, so a fresh row
    ''' returns different empty values for the two properties.
    ''' </summary>
    Private mstrName As String = ""
    Private mstrMetabaseVersion As String

    Public Property MetabaseVersion() As String
        Get
            Return mstrMetabaseVersion
        End Get
        Set(ByVal Value As String)
            mstrMetabaseVersion = Value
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

    ''' <summary>
    ''' Any object passed in is discarded, since this entity keeps no child collection.
    ''' </summary>
    Public Overrides Sub AddChild(ByVal obj As Object)
    End Sub


    Public Overrides Function GetNewInstance() As Object
        ' The new row reuses this instance's connection string, so it talks to the same database.
        Return New ALMaster(ConnectionString)
    End Function

    Protected Overrides Sub SetChildObjectExposers()

    End Sub

    Protected Overrides Sub SetFieldPropertyMappings()

        ' Each column name is paired with the exact name of a property declared above, so renaming
        ' either side means updating the string here.
        AddFieldPropertyMap("name", "Name", SQLFormatEnum.StringFormat)
        AddFieldPropertyMap("metabase_version", "MetabaseVersion", SQLFormatEnum.StringFormat)

    End Sub

    Protected Overrides Sub SetForeignObjectExposers()

    End Sub

    ''' <summary>
    ''' With no Return statement, Visual Basic returns Nothing to the caller.
    ''' </summary>
    Public Overrides Function SetMasterRelationShip(ByVal masterRelation As Object) As Object

    End Function

    Public Sub New(ByVal ConnectionString As String)
        MyBase.New("master", "id", "ID", ConnectionString, True)

    End Sub

End Class
