#Region "Namespaces"

Imports FENVELIN.Security

Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Threading
Imports System.Windows.Forms

Imports ZaldeNia
Imports GarmeFen

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FmMain
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' Try/Finally lets MyBase.Dispose run even if disposing the component list throws, so the
    ' form's window handle is still released.
    Try
      ' The component list is Nothing when the designer added no component that needs it.
      ' Components are only disposed on an explicit Dispose, not when finalizing.
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents treeReports As System.Windows.Forms.TreeView
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtSearch As System.Windows.Forms.TextBox

#Region "Constants"

  Const CONST_EmptyString As String = ""

#End Region


#Region "Variables"

  ' The following string will store the Company Name

  ' The following boolean will store whether or not security is enabled,
  ' but a password has not been set yet...

  ' The following variable will store the loading panel form
  ' that will create a partial transperancy on the main form
  ' when presented...

  ' The following variable will store the thread that will
  ' be spawned in this objects events...
  Dim gThreadLoading As Thread

  ' The following variable will store whether or not the 
  ' loading thread has been completed...
  Dim gBlnLoadingThreadComplete As Boolean

  ' The following variable will store whether or not security
  ' is turned on...
  Dim gBlnSecurityOn As Boolean

  ' The following variable will store the security paradigm
  Dim gIntSecurityParadigm As Integer

  ' The following variable will store the current password
  Dim gStrPassword As String

  ' The Following variable will store the user id's

  ' The following variable will store the user id's that
  ' are allowed to be user form assigners...

  ' The following variable will store the report id's...

  ' The following variables will store the report related 
  ' control id list information...

  ' The following variables will store the sort context for the 
  ' reports tree view
  Dim gStrReportSortField As String
  ''' <summary>
  ''' As a Boolean field this starts as False until assigned.
  ''' </summary>
  Dim gBlnReportSortDesc As Boolean


#End Region

End Class
