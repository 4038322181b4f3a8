' Manages users, roles and tenants in a security repository through the data-entity classes
' cTenant, clsRole, cTenantRole, clsUser, clsRoleAssign and cTenantAccesor. Every operation builds
' its entities from GetConnectionString, so RepositoryPath must be set before any call; the
' constructor sets it. Tenant scoping runs through GetTenantIDFromCode, which turns a code into an
' ID, and GetTenantAccesorArray, whose rows become an OR filter on user IDs. A tenant ID of -1
' means no tenant and widens each operation to all users. Errors inside the main bodies are caught
' and shown in a message box instead of being raised.
Imports FENVELIN, Evdavia.NET.Security.modEnum
Imports System


Public Class SecurityManager

    Private gStrRepositoryPath As String
    ''' <summary>
    ''' Holds the user names from the last LoadUsers run; it is Nothing when that run found none or
    ''' failed.
    ''' </summary>
    Private gLstUsers As String()

    Public Property RepositoryPath() As String
        Get
            Return gStrRepositoryPath
        End Get
        Set(ByVal Value As String)
            gStrRepositoryPath = Value
        End Set
    End Property

    Private Property Users() As String()
        Get
            Return gLstUsers
        End Get
        Set(ByVal Value As String())
            gLstUsers = Value
        End Set
    End Property


#Region "Construction"
    Public Sub New(ByVal RepositoryPath As String)
        Me.RepositoryPath = RepositoryPath
    End Sub
#End Region


#Region "Public Functions"

    ''' <summary>
    ''' Looks up a tenant by Code and, only when no match is found or the list is Nothing, creates
    ''' one whose Name and Code are both TenantCode, then gives it the default roles.
    ''' </summary>
    Public Sub EnsureTenant(ByVal TenantCode As String)
        Dim ATenant As cTenant
        Dim Tenants As ArrayList
        Try
            Dim CreateDefaultTenant As Boolean = False
            ATenant = New cTenant(GetConnectionString)
            Dim Filter As CDataEntityFilter = ATenant.GetNewFilter()
            Filter.AddExpression(Nothing, New CDataEntityProperty("Code"), New CDEExprOperator(CDEExprOperator.Types.Equal), TenantCode)
            Tenants = ATenant.GetListOf(Filter)
            If Not Tenants Is Nothing Then
                If Tenants.Count < 1 Then
                    CreateDefaultTenant = True
                End If
            Else
                CreateDefaultTenant = True
            End If
            If CreateDefaultTenant Then
                ATenant = New cTenant(GetConnectionString)
                ATenant.Name = TenantCode
                ATenant.Code = TenantCode
                ATenant.Save()
                ' Uses the ID read from the tenant after Save, so the roles are linked to the row
                ' just written.
                CreateDefaultRoleRecords(ATenant.ID)
            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            ATenant = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates an Administrators role with all four access modes set to ExplicitRevoke and a Users
    ''' role that differs only by an ExplicitGrant ObjectAccessMode. Each role is linked to the
    ''' tenant through a cTenantRole row.
    ''' </summary>
    Public Sub CreateDefaultRoleRecords(ByVal TenantID As Long)
        Dim RoleId As Long
        Dim ARole As New clsRole(GetConnectionString)

        ARole.Name = "Administrators"
        ARole.AccessMode = eAccessMode.ExplicitRevoke
        ARole.ObjectAccessMode = eAccessMode.ExplicitRevoke
        ARole.AdminAccessMode = eAccessMode.ExplicitRevoke
        ARole.AdminObjectAccessMode = eAccessMode.ExplicitRevoke
        ARole.Extra1 = 0
        ARole.OlapManagerAccess = 1
        ARole.ETLManagerAccess = 1
        ARole.Save()
        RoleId = ARole.ID
        ' An ID of -1 after Save is taken as no saved row, so no tenant link is written for it.
        If Not RoleId = -1 Then
            Dim TR As New cTenantRole(GetConnectionString)
            TR.TenantId = TenantID
            TR.RoleId = RoleId
            TR.Save()
        End If
        ' A fresh entity is needed so the second Save writes a new role rather than the
        ' Administrators row.
        ARole = New clsRole(GetConnectionString)

        ARole.Name = "Users"
        ARole.AccessMode = eAccessMode.ExplicitRevoke
        ARole.ObjectAccessMode = eAccessMode.ExplicitGrant
        ARole.AdminAccessMode = eAccessMode.ExplicitRevoke
        ARole.AdminObjectAccessMode = eAccessMode.ExplicitRevoke
        ARole.Extra1 = 0
        ARole.OlapManagerAccess = 1
        ARole.ETLManagerAccess = 1
        ARole.Save()
        RoleId = ARole.ID

        If Not RoleId = -1 Then
            Dim TR As New cTenantRole(GetConnectionString)
            TR.TenantId = TenantID
            TR.RoleId = RoleId
            TR.Save()
        End If

    End Sub

    ''' <summary>
    ''' Deletes every user whose name matches exactly, within the tenant when a known code is given,
    ''' otherwise across all users. It then removes the users' tenant links and all of their role
    ''' assignments.
    ''' </summary>
    Public Sub DeleteUser(ByVal UserName As String, Optional ByVal TenantCode As String = "")
        Dim TenantID As Long = -1
        If Not String.IsNullOrEmpty(TenantCode) Then
            ' Called outside the Try, so an error here, such as an unset repository path, reaches
            ' the caller instead of the message box.
            TenantID = GetTenantIDFromCode(TenantCode)
        End If

        Dim TenantAccesors As ArrayList = Nothing
        Dim Users As ArrayList = Nothing
        Dim AUser As clsUser
        Try
            If Not TenantID = -1 Then
                TenantAccesors = GetTenantAccesorArray(TenantID)
            End If

            AUser = New clsUser(GetConnectionString)
            ' No tenant means all users. A tenant with no accessor rows leaves Users as Nothing,
            ' so nothing is deleted.
            If TenantAccesors Is Nothing Then
                Users = AUser.GetListOf()
            ElseIf TenantAccesors.Count > 0 Then
                Dim Filter As CDataEntityFilter = AUser.GetNewFilter
                LoadTenantAccesorFilter(TenantAccesors, Filter)
                Users = AUser.GetListOf(Filter)
                Filter = Nothing
            End If
            If Not Users Is Nothing Then
                Dim Accesors As New ArrayList
                For Each Usr As clsUser In Users
                    If Usr.Name = UserName Then
                        ' IDs are collected before the delete so the later passes can find the
                        ' link and assignment rows that point at them.
                        Accesors.Add(Usr.ID)
                        Usr.DeleteCurrent()
                    End If
                Next

                If Accesors.Count > 0 Then
                    If Not TenantAccesors Is Nothing Then
                        For Each ta As cTenantAccesor In TenantAccesors
                            For Each Accesor As Long In Accesors
                                If ta.AccesorId = Accesor Then
                                    ta.DeleteCurrent()
                                    ' Moves to the next tenant link once this one is removed,
                                    ' since a single link row is deleted only once.
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    Dim RA As New clsRoleAssign(GetConnectionString)
                    ' Reads every role assignment and deletes those whose AccesorId is one of the
                    ' removed users, whatever their tenant.
                    Dim Ras As ArrayList = RA.GetListOf()
                    For Each ra1 As clsRoleAssign In Ras
                        For Each Accesor As Long In Accesors
                            If ra1.AccesorId = Accesor Then
                                ra1.DeleteCurrent()
                            End If
                        Next
                    Next
                    Ras = Nothing
                    RA = Nothing
                End If

                Accesors = Nothing
            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            Users = Nothing
            AUser = Nothing
            TenantAccesors = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Creates a user with the given password, TypeId 1 and Barred 0, assigns the named role and
    ''' links the user to the tenant. Returns the new ID, or -1 when the user already exists or an
    ''' error comes before Save.
    ''' </summary>
    Public Function CreateUser(ByVal UserName As String, ByVal RoleName As String, Optional ByVal DefaultPassword As String = "", Optional ByVal TenantCode As String = "") As Long
        Dim TenantID As Long = -1
        Dim AUserID As Long = -1
        If Not String.IsNullOrEmpty(TenantCode) Then
            TenantID = GetTenantIDFromCode(TenantCode)
        End If

        Dim Users As ArrayList
        Dim Roles As ArrayList
        Dim arole As clsRole
        Dim RA As clsRoleAssign
        Dim TA As cTenantAccesor
        Dim AUser As clsUser
        Try

            AUser = New clsUser(GetConnectionString)
            Dim Filter As CDataEntityFilter = AUser.GetNewFilter()
            Filter.AddExpression(Nothing, New CDataEntityProperty("Name"), New CDEExprOperator(CDEExprOperator.Types.Equal), UserName)
            Users = AUser.GetListOf(Filter)
            Dim UserAlreadyExists As Boolean = False

            ' Without a tenant, the name must be unique across all users. With a tenant, it only
            ' has to be unique among that tenant's accessors.
            If TenantID = -1 Then
                If Users.Count > 0 Then
                    UserAlreadyExists = True
                End If
            Else
                Dim TenantAccesors As ArrayList = GetTenantAccesorArray(TenantID)
                Dim FoundUser As Boolean = False
                ' Stops at the first user whose ID has a tenant link. FoundUser carries the match
                ' out of the inner loop.
                For Each UsrX As clsUser In Users
                    For Each TaX As cTenantAccesor In TenantAccesors
                        If UsrX.ID = TaX.AccesorId Then
                            UserAlreadyExists = True
                            FoundUser = True
                            Exit For
                        End If
                    Next
                    If FoundUser Then Exit For
                Next
            End If

            If Not UserAlreadyExists Then
                AUser = New clsUser(GetConnectionString)
                AUser.Name = UserName
                AUser.Password = DefaultPassword
                AUser.TypeId = 1
                AUser.Barred = 0
                AUser.Save()
                AUserID = AUser.ID

                arole = New clsRole(GetConnectionString)
                Dim RoleFilter As CDataEntityFilter = arole.GetNewFilter()
                RoleFilter.AddExpression(Nothing, New CDataEntityProperty("Name"), New CDEExprOperator(CDEExprOperator.Types.Equal), RoleName)
                ' Filters roles by Name only and takes the first match. If no role has that name,
                ' the user is still created without a role.
                Roles = arole.GetListOf(RoleFilter)

                If Roles.Count > 0 Then
                    RA = New clsRoleAssign(GetConnectionString)
                    RA.AccesorId = AUserID
                    RA.RoleId = Roles.Item(0).ID
                    ' Names the assignment as role and user, for example "Users - u1", cut to 255
                    ' characters.
                    RA.Name = Left(RoleName & " - " & UserName, 255)
                    RA.Save()
                End If
                RoleFilter = Nothing

                If Not TenantID = -1 Then
                    TA = New cTenantAccesor(GetConnectionString)
                    TA.AccesorId = AUserID
                    TA.TenantId = TenantID
                    TA.Save()
                End If

            End If
            Filter = Nothing

        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            AUser = Nothing
            RA = Nothing
            Roles = Nothing
            arole = Nothing
            Users = Nothing
            TA = Nothing
        End Try
        Return AUserID
    End Function

    Private Sub TEMPSTUFF()

    End Sub

    ''' <summary>
    ''' Refreshes the cache and then returns it. It returns an empty array instead of Nothing when
    ''' no names were loaded.
    ''' </summary>
    Public Function GetUserNames(Optional ByVal TenantCode As String = "") As String()
        Me.RefreshUsers(TenantCode)
        If Users Is Nothing Then
            Dim asize(-1) As String
            Return asize
        Else
            Return Users
        End If
    End Function

    Public Sub RefreshUsers(Optional ByVal TenantCode As String = "")
        Dim TenantID As Long = -1
        If Not String.IsNullOrEmpty(TenantCode) Then
            TenantID = GetTenantIDFromCode(TenantCode)
        End If
        LoadUsers(TenantID)
    End Sub

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Returns the ID of the first tenant whose Code equals TenantCode, or -1 when the code is
    ''' empty or not found.
    ''' </summary>
    Private Function GetTenantIDFromCode(ByVal TenantCode As String) As Long
        Dim retval As Long = -1
        If Not String.IsNullOrEmpty(TenantCode) Then
            Dim gTenant As New cTenant(GetConnectionString)
            Dim Filter As CDataEntityFilter = gTenant.GetNewFilter
            Filter.AddExpression(Nothing, New CDataEntityProperty("Code"), New CDEExprOperator(CDEExprOperator.Types.Equal), TenantCode)
            Dim Tenants As ArrayList = gTenant.GetListOf(Filter)
            If Not Tenants Is Nothing Then
                If Tenants.Count > 0 Then
                    retval = Tenants(0).Id
                End If
            End If

        End If
        Return retval
    End Function

    ''' <summary>
    ''' A path that holds "=" is used as a full connection string. Any other non-empty path is taken
    ''' as a Jet database file for the Jet OLEDB 4.0 provider. An empty path throws.
    ''' </summary>
    Private Function GetConnectionString() As String
        Dim retval As String = ""
        If Not String.IsNullOrEmpty(gStrRepositoryPath) AndAlso gStrRepositoryPath.Contains("=") Then
            ' A repository given by its connection string, as where no Jet file database can be had.
            retval = gStrRepositoryPath
        ElseIf Not String.IsNullOrEmpty(gStrRepositoryPath) Then
            retval = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & gStrRepositoryPath & ";Jet OLEDB:Database Password=<database-password>;"
        Else
            Throw New Exception("Repository Path Not Set")
        End If
        Return retval
    End Function

    Private Sub LoadUsers(Optional ByVal TenantID As Long = -1)
        Dim TenantAccesors As ArrayList = Nothing
        Dim AL As ArrayList = Nothing
        Dim aUser As clsUser
        Try
            ' Cleared first, so a failure or an empty result leaves no names from an earlier call.
            Users = Nothing
            If TenantID <> -1 Then
                TenantAccesors = GetTenantAccesorArray(TenantID)
            End If

            aUser = New clsUser(GetConnectionString)
            If TenantAccesors Is Nothing Then
                AL = aUser.GetListOf()
            ElseIf TenantAccesors.Count > 0 Then
                Dim Filter As CDataEntityFilter = aUser.GetNewFilter
                LoadTenantAccesorFilter(TenantAccesors, Filter)
                AL = aUser.GetListOf(Filter)
            End If

            If Not AL Is Nothing Then
                If AL.Count <> 0 Then
                    ReDim Users(AL.Count - 1)
                    For x As Integer = 0 To AL.Count - 1
                        Users(x) = AL.Item(x).Name
                    Next
                    ' Leaving here still runs the Finally block.
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            AppErrorHandler(ex.Message)
        Finally
            AL = Nothing
            aUser = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the cTenantAccesor rows whose TenantId equals the given ID, as the list from
    ''' GetListOf.
    ''' </summary>
    Private Function GetTenantAccesorArray(ByVal TenantID As Long)
        Dim TenantAccesor As New cTenantAccesor(GetConnectionString)
        Dim Filter As CDataEntityFilter = TenantAccesor.GetNewFilter
        Filter.AddExpression(Nothing, New CDataEntityProperty("TenantId"), New CDEExprOperator(CDEExprOperator.Types.Equal), TenantID)

        Return TenantAccesor.GetListOf(Filter)
    End Function

    ''' <summary>
    ''' Adds one id test per accessor, joined by OR after the first. For example, AccesorIds 4 and 7
    ''' give id = 4 OR id = 7. With an empty list, no expression is added.
    ''' </summary>
    Private Sub LoadTenantAccesorFilter(ByRef TenantAccesors As ArrayList, ByRef NewFilter As CDataEntityFilter)
        For x As Integer = 0 To TenantAccesors.Count - 1
            If x = 0 Then
                NewFilter.AddExpression(Nothing, New CDataEntityProperty("id"), New CDEExprOperator(CDEExprOperator.Types.Equal), TenantAccesors(x).AccesorId)
            Else
                NewFilter.AddExpression(New CDEExprJoiner(CDEExprJoiner.Types.OR), New CDataEntityProperty("id"), New CDEExprOperator(CDEExprOperator.Types.Equal), TenantAccesors(x).AccesorId)
            End If
        Next
    End Sub

    Private Sub AppErrorHandler(ByVal Message As String)
        ' Shows the message in a modal exclamation box and then returns. The caller goes on with
        ' whatever state it reached.
        MsgBox(Message, MsgBoxStyle.Exclamation, "Evdavia.NET.Security")
    End Sub

#End Region

End Class
