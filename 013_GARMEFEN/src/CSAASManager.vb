' Reads solution and report data through CGroup's browsable interface without being a data entity
' itself. GetSolutionTypes and GetReports return refreshed DataSets of groups and their children.
' GetSolutionConnectionType walks a group's children to reach a report's connection type.
Imports FENVELIN

Public Class CSAASManager

    Public Function GetSolutionTypes() As DataSet
        Dim oGroup As CGroup = New CGroup
        oGroup.CastBrowsable.Refresh()
        GetSolutionTypes = oGroup.Data
        oGroup = Nothing
    End Function

    Public Function GetReports() As DataSet
        Dim oGroup As CGroup = New CGroup
        Dim oGroupChildren As IBrowsable

        oGroup.CastBrowsable.Refresh()
        oGroupChildren = oGroup.CastBrowsable.Children
        oGroupChildren.Refresh()
        GetReports = oGroupChildren.CastMe.Data
        oGroupChildren = Nothing
    End Function


    ''' <summary>
    ''' Returns Nothing when SSeek does not find the id or the group has no children. Each child
    ''' whose gd_group_id equals solutionID loads its report, and the last such row wins.
    ''' </summary>
    Public Function GetSolutionConnectionType(ByVal solutionID As Long) As CSAASConnectionType
        Dim oSolutionType As CGroup
        Dim oReport As CSAASReport
        Dim oSaaSConnectionType As CSAASConnectionType = Nothing

        oSolutionType = New CGroup
        oSolutionType.CastBrowsable.Refresh()
        If oSolutionType.CastBrowsable.SSeek(solutionID) = True Then
            oSolutionType.CastBrowsable.Children.Parent = oSolutionType
            oSolutionType.CastBrowsable.Children.Refresh()
            If oSolutionType.CastBrowsable.Children.NoData = False Then
                While oSolutionType.CastBrowsable.Children.EOF = False
                    If oSolutionType.CastBrowsable.Children.raw_data("gd_group_id") = solutionID Then
                        oReport = New CSAASReport("")
                        oReport.GetByID(oSolutionType.CastBrowsable.Children.ID)
                        oSaaSConnectionType = oReport.ReportContainer.ContainerConnection.ConnectionType
                    End If
                    oSolutionType.CastBrowsable.Children.MoveNext()
                End While
            End If
        End If

        oSolutionType = Nothing
        Return oSaaSConnectionType
    End Function


    ''' <summary>
    ''' A new CConfiguration is read on each access.
    ''' </summary>
    Public ReadOnly Property GetUploadDataPath() As String
        Get
            Dim oConfiguration As New CConfiguration
            Return oConfiguration.UploadDataFolder
        End Get
    End Property

End Class
