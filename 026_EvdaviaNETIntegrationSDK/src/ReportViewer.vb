Imports System.Drawing
Imports System.Windows.Forms
Imports Evdavia.NET.Metabase

Namespace Global.Evdavia.NET.WinUI

    ''' <summary>
    ''' Lets the user pick one of the repository's reports to view. The repository is the one of the
    ''' partner library that LOAD.INI names; a tenant sees its own reports and those of no tenant.
    ''' </summary>
    Public Class ReportViewer

        Public Property CultureCode As String
        Public Property TenantCode As String
        Public Property SystemUser As String

        ''' <summary>
        ''' Shows the list; returns the chosen report's ID, or 0 when the user cancels.
        ''' </summary>
        Public Function Show() As Long
            Dim objIntegrator As New Evdavia.NET.Integration.SDK.Integrator()
            objIntegrator.LoadLicenseIntegrationLibrary()
            Dim strRepository As String = objIntegrator.Specifics.Repository.Path & "\evdavia.svd"
            Dim objData As New FENVELIN.CData(Evdavia.NET.Integration.SDK.RepositoryConnectionString(strRepository, _
                "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strRepository & ";"))

            Dim lngTenantID As Long = 0
            If TenantCode > "" Then
                Dim cmd As IDbCommand = objData.Connection.CreateCommand()
                cmd.CommandText = "SELECT id FROM tenant WHERE code = ?"
                Dim prm As IDbDataParameter = cmd.CreateParameter()
                prm.Value = TenantCode
                cmd.Parameters.Add(prm)
                objData.Connection.Open()
                lngTenantID = CLng(Val(cmd.ExecuteScalar() & ""))
                objData.Connection.Close()
            End If

            Dim dtReports As DataTable = objData.GetDataTable(SQL.DetailedReportList(0, lngTenantID))

            Dim frm As New Form
            Dim lstReports As New ListBox
            Dim btnOK As New Button
            Dim btnCancel As New Button
            frm.Text = SystemUser
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.ClientSize = New Size(360, 300)
            lstReports.SetBounds(8, 8, 344, 248)
            lstReports.DisplayMember = "name"
            lstReports.ValueMember = "ID"
            lstReports.DataSource = dtReports
            btnOK.Text = "OK"
            btnOK.DialogResult = DialogResult.OK
            btnOK.SetBounds(196, 264, 75, 25)
            btnCancel.Text = "Cancel"
            btnCancel.DialogResult = DialogResult.Cancel
            btnCancel.SetBounds(277, 264, 75, 25)
            frm.Controls.AddRange(New Control() {lstReports, btnOK, btnCancel})
            frm.AcceptButton = btnOK
            frm.CancelButton = btnCancel

            Dim lngReportID As Long = 0
            If frm.ShowDialog() = DialogResult.OK AndAlso lstReports.SelectedValue IsNot Nothing Then
                lngReportID = CLng(lstReports.SelectedValue)
            End If
            frm.Dispose()
            Return lngReportID
        End Function

    End Class

End Namespace
