Imports GARVOFEN
Imports System.Data.SqlClient
''' <summary>
''' This class is used mainly by the tree control (ALTree) and
''' tool bar (ALToolBar) to persist ALEntity objects along with the
''' underlying tree view.
''' </summary>
''' <remarks></remarks>
Public Class AEntityNodeObject
    ''' <summary>
    ''' Cached entity for this node. It is created on the first ObjectRef read and cleared when
    ''' UniqueIdentifier changes to a different value.
    ''' </summary>
    Private mobjRef As IAEntity
    Private mstrBase As String
    Private mobjUniqueIdentifier As Object

    ''' <summary>
    ''' VBs reserve word for accessing object properties.
    ''' This method is called upon setting the objRef element of the node.
    ''' </summary>
    ''' <value>objAE.ObjectRef (<i>return the ALEntity object for this node</i>)</value>
    ''' <remarks>
    ''' This function sets the IAEntity objRef variable (mobjRef)
    ''' to an instance of an ALEntity object. The ALEntity is passed the
    ''' Base Type and Report ID, so when there is an object property or method
    ''' call from the client, VB will know what ReportAssembler Class to call
    ''' or which Method or instance variable to expose.
    '''</remarks>
    Default Public Property ObjectRef(ByVal ConnectionString As String) As GARVOFEN.IAEntity
        Get
            ' The entity is built only once. Later reads return the cached object and ignore
            ' the ConnectionString passed in.
            If mobjRef Is Nothing Then
                mobjRef = GetAEntityObject(ConnectionString)
                Return mobjRef
            Else
                Return mobjRef
            End If
        End Get
        Set(ByVal Value As IAEntity)
            mobjRef = Value
        End Set
    End Property

    Public Property BaseType() As String
        Get
            Return mstrBase
        End Get
        Set(ByVal Value As String)
            mstrBase = Value
        End Set
    End Property

    Public Property UniqueIdentifier() As Object
        Get
            Return mobjUniqueIdentifier
        End Get
        Set(ByVal Value As Object)
            ' A different identifier drops the cached entity so the next ObjectRef read builds
            ' one for the new identifier. Setting the same value keeps the cache.
            If mobjUniqueIdentifier <> Value Then
                ' if different we need to renew the ALEntity object
                mobjRef = Nothing  ' Force set at next call to ObjectRef
            End If
            mobjUniqueIdentifier = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for an empty base type, "ReportManager" or "AdminTool". mobjRef then
    ''' stays Nothing, so every ObjectRef read calls this function again.
    ''' </summary>
    Friend Function GetAEntityObject(ByVal ConnectionString As String) As IAEntity

        Select Case mstrBase
            Case ""
                Exit Function
            Case "ReportManager"
                Exit Function
            Case "AdminTool"
                Exit Function
        End Select

        ' A Nothing or empty connection string reaches ALEntity unchanged.
        If Not ConnectionString Is Nothing Then
            If ConnectionString.Length > 0 Then
                If ConnectionString.Substring(0, 8) = "Provider" Then
                    ConnectionString = ConnectionString
                Else
                    ConnectionString = SVDConn(ConnectionString)
                End If
            End If
        End If

        Dim mobjAE As Object = New ALEntity(ConnectionString, mstrBase, mobjUniqueIdentifier)
        Return CType(mobjAE, IAEntity)
    End Function

    ''' <summary>
    ''' Turns an SVD file path into a Jet OLEDB connection string with the database password
    ''' appended. Example: " C:\r.svd " becomes "Provider=Microsoft.Jet.OLEDB.4.0;Data
    ''' Source=C:\r.svd;" followed by the "Jet OLEDB:Database Password=" setting. An SVD file that
    ''' holds a connection string as text (no Jet here) gives that string.
    ''' </summary>
    Private Function SVDConn(Optional ByVal strSVDConn As String = "") As String

        SVDConn = strSVDConn
        SVDConn = Trim(SVDConn)
        If IO.File.Exists(SVDConn) AndAlso IO.File.ReadAllText(SVDConn).IndexOf(ChrW(0)) < 0 Then Return IO.File.ReadAllText(SVDConn).Trim()
        ' Only the first 8 characters, "Provider", are compared, ignoring case. Any string
        ' that starts with it gets no provider or data source prefix.
        If UCase(Left(SVDConn, Len(Left("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=", 8)))) <> _
            UCase(Left("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=", 8)) Then
            SVDConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & SVDConn
        End If
        ' The password setting is appended after this, so the string must end in ";" first.
        If Right(SVDConn, 1) <> ";" Then
            SVDConn = SVDConn & ";"
        End If
        ' Hard-coded SVD Password.  Used to secure new SVD files.
        SVDConn += "Jet OLEDB:Database Password=@@SVD_PASSWORD@@;"
        SVDConn = Replace(SVDConn, "@@SVD_PASSWORD@@", "YOUR_SVD_PASSWORD")

    End Function

End Class
