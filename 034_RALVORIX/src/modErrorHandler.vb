Imports System.Windows.Forms
Imports GarvoFen
Imports System.Data.OleDb

Module modErrorHandler

    Private Const CANCEL_NOT_ERROR = -1
    Public gblnAppTitleSet As Boolean

    Public Const UPDATEABLE_QUERY_ERR As Integer = -2147467259
    Public Const CONNECTION_CLOSED_ERR As Integer = 3709

    ''' <summary>
    ''' Shows a message for an error number and returns MsgBoxResult.Cancel from each branch that
    ''' shows one. Cancel numbers leave early, so they are never logged.
    ''' </summary>
    Public Function AppEventErrorHandler(ByVal lngNumber As Integer, _
                                            ByVal strSource As String, _
                                            ByVal strDescription As String, _
                                            ByVal strHelpFile As String, _
                                            ByVal strHelpContext As String, _
                                            Optional ByVal AttemptToLogError As Boolean = True) As Integer

        Dim strError As String
        Dim myAppError As Object

        Dim strTitle As Object

        myAppError = ObjectEngine().AppErrorObject

        ' Just exit the sub.
        Dim arrCancels(6) As Integer
        ' CANCEL_NOT_ERROR (-1) enters the branch below through its own test and then exits
        ' quietly through this list.
        arrCancels(0) = CANCEL_NOT_ERROR
        ' Cancel numbers are looked up by name in the admin error catalogue, so they follow
        ' whatever numbers the catalogue assigns.
        arrCancels(1) = myAppError.AXLentAdmin.Errors("CANCELLED_PICKLIST").Number
        arrCancels(2) = myAppError.AXLentAdmin.Errors("USER_CANCELLED_IN_COPY").Number
        arrCancels(3) = myAppError.AXLentAdmin.Errors("USER_CANCELLED_OPTION_SELECT").Number
        arrCancels(4) = myAppError.AXLentAdmin.Errors("LOGON_CANCELLED").Number
        arrCancels(5) = myAppError.AXLentAdmin.Errors("USER_CANCELLED").Number
        arrCancels(6) = myAppError.AXLentAdmin.Errors("UNION_REP_DELETED_DUE_TO_ERROR").Number

        '   Generate a user error.
        '   These are a range errors that some of the components send to the application in the ErrInfo object
        ' when they encounter a problem. The reason some components do this instead of just raising an error
        'is because the code that catches the error might intefere with what ever we're doing now.
        Dim arrUserErrors As Object
        arrUserErrors = myAppError.IsUSerError(lngNumber)
        Dim blnUserCancel As Boolean

        ' User errors are tested before the OLE DB numbers, so a number that IsUSerError accepts
        ' never gets the UPDATEABLE_QUERY_ERR or CONNECTION_CLOSED_ERR message.
        If arrUserErrors Or lngNumber = CANCEL_NOT_ERROR Then
            blnUserCancel = False

            ' This number is tested before the cancel list, so it always gets a critical box and
            ' is then logged.
            If lngNumber = -10101011 Then
                MsgBox(strDescription, MsgBoxStyle.Critical, _
                "There is a problem")
            ElseIf Array.IndexOf(arrCancels, lngNumber) >= 0 Then
                ' XL Add-in normal errors
                ' If this is a cancel event then exit the procedure.
                '   because the user does something they can expect to cancel it,
                '   ie, cancel from a Form
                ' just exit the sub.
                AppEventErrorHandler = MsgBoxResult.Cancel
                ' Exit Function skips the logging block at the end.
                Exit Function
            Else
                ' Let us handle security related errors in the ErrorHandler that knows
                ' about them.

                If myAppError.IsSecurityError(lngNumber) Then

                    MsgBox(strDescription, _
                    MsgBoxStyle.Information, "Access Denied")
                    AppEventErrorHandler = MsgBoxResult.Cancel

                    AppEventErrorHandler = MsgBoxResult.Cancel

                ElseIf myAppError.IsSQLExecError(lngNumber) Then
                    ' Errors produced from Database Triggers in an SQL system
                    MsgBox(strDescription, _
                    MsgBoxStyle.Information, "SQL Execution Error")
                    AppEventErrorHandler = MsgBoxResult.Cancel
                ElseIf lngNumber = myAppError.AXLentAdmin.Errors("TIMEBOMB_CREATE_PERMISSION_ERROR").Number Then
                    MsgBox(strDescription, MsgBoxStyle.Information, Application.ProductName)
                    AppEventErrorHandler = MsgBoxResult.Cancel

                ElseIf lngNumber = myAppError.AXLentAdmin.Errors("TIMEBOMB_PERMISSION_ERROR").Number Then
                    MsgBox(strDescription, MsgBoxStyle.Information, Application.ProductName)
                    AppEventErrorHandler = MsgBoxResult.Cancel

                ElseIf lngNumber = myAppError.AXLentAdmin.Errors("IMP_OUT_MODULE_OUTDATED").Number Then
                    'CHECK THAT LOCAL DLL'S ARE LATEST SERVER VERSION

                ElseIf lngNumber = myAppError.AXLentAdmin.Errors("OLD_DLL_VERSION").Number _
                       Or lngNumber = myAppError.AXLentAdmin.Errors("OLD_DLL_VERSION_PATH_KNOWN").Number Then
                    'CHECK THAT LOCAL DLL'S ARE LATEST SERVER VERSION
                ElseIf lngNumber = myAppError.AXLentAdmin.Errors("ERROR_MIGRATING_SERVER").Number Then
                    MsgBox(strDescription, MsgBoxStyle.Information, Application.ProductName)
                    AppEventErrorHandler = MsgBoxResult.Cancel
                Else
                    ' First check for user friendly error messages. This is to avoid showing stack trace
                    ' and other weird junk to users

                    ' All other errors dont fall into some of the above categories. Just display a genric message
                    'to user that we do not know about
                    MsgBox(strDescription, MsgBoxStyle.Information, IIf(gblnAppTitleSet, Application.ProductName, "There is a problem"))
                    AppEventErrorHandler = MsgBoxResult.Cancel
                End If

            End If

        ElseIf lngNumber = UPDATEABLE_QUERY_ERR Then
            ' The caller's description is passed as the only argument to the catalogue message.
            MsgBox(myAppError.AXLentAdmin.Errors("COULD_NOT_WRITE_TO_SVD").DDescription(New String() {strDescription}), _
            MsgBoxStyle.Information, Application.ProductName)
            AppEventErrorHandler = MsgBoxResult.Cancel
        ElseIf lngNumber = CONNECTION_CLOSED_ERR Then
            MsgBox(myAppError.AXLentAdmin.Errors("SVD_MISSING").DDescription(Nothing), _
            MsgBoxStyle.Information, Application.ProductName)
            AppEventErrorHandler = MsgBoxResult.Cancel

        Else
            ' Default generic message
            strError = "Error Number : [" & lngNumber & "]" & vbCrLf & _
                    "Description : [" & strDescription & "]" & vbCrLf & _
                    "Source : [" & strSource & "]" & vbCrLf

            AppEventErrorHandler = MsgBox(strError, MsgBoxStyle.Exclamation, strTitle & " : An Unexpected Error Occurred")
            AppEventErrorHandler = MsgBoxResult.Cancel
        End If

        'OK, Add this error to the event log as the main good thing about this app block
        If AttemptToLogError Or blnUserCancel Then
            ' A failure while logging must not raise out of the error handler itself, so it is
            ' trapped and shown in a box instead.
            On Error Resume Next
            myAppError.Logger.LogError(lngNumber, strSource, strDescription)
            If Err.Number Then
                MsgBox("There is a problem attempting to log errors. The error was: " & _
                Err.Description, MsgBoxStyle.Exclamation)
            End If
        End If

    End Function

    ''' <summary>
    ''' Puts a refusal heading in front of the description and removes the access-denied headings.
    ''' For example, "Access Denied on Function." plus two line breaks plus "No rights" becomes the
    ''' heading, two line breaks, then "No rights".
    ''' </summary>
    Private Function ParseErrorforCalvefen(ByVal strDescription) As String

        Dim strErrorText As String

        strErrorText = strDescription

        strErrorText = "You are not authorised to run this report. Reason: - " & vbCrLf & vbCrLf & strErrorText
        ' Only an exact match with two CRLFs after it is removed; a heading followed by other line
        ' endings stays in the text.
        strErrorText = Replace(strErrorText, "Access Denied on Function." & vbCrLf & vbCrLf, "")
        strErrorText = Replace(strErrorText, "Access Denied on Object." & vbCrLf & vbCrLf, "")
        strErrorText = Replace(strErrorText, "Evdavia Administrator", "Administrator")

        ParseErrorforCalvefen = strErrorText

    End Function

    ''' <summary>
    ''' Sends the exception to the "EventErrHandler" policy. When the policy asks for a rethrow, the
    ''' application exits instead. If the policy call fails, a fixed message is shown and the
    ''' application exits.
    ''' </summary>
    Public Sub ProcessUnhandledException(ByVal ex As Exception)

        Dim rethrow As Boolean

        Try
            rethrow = Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "EventErrHandler")

            If rethrow Then
                Application.Exit()
            End If
        Catch
            Dim strError As String

            strError = "An unexpected exception occured while calling HandleException with policy 'Global Policy'. "
            strError &= "Please check the event log for details about the exception." & Environment.NewLine & Environment.NewLine

            MessageBox.Show(strError, "Application Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        End Try

    End Sub

End Module
