Imports GARVOFEN
Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.Configuration

''' <summary>
''' Custom exception handler to retain existing Client functionality.
''' The exception processing pattern of Enterprise Library considers the 
''' exception file a log since it takes care of this and only one exception is logged.
''' The client sends the exception to be handled in the following order:
''' Log, Dialog.  Unhandled Application Thread Exceptions where not logged.  Instead
''' the exception information was put in a form, exception dialog.  The exception
''' dialog contained additional information, a detailed control where stack trace
''' information is put for later display in a detailed view.  The copy exception
''' button copies the contents of the detailed control to the clipboard.
''' </summary>
''' <remarks>
''' The use of this class requires changes to the exception handling section of
''' the AppAssembler.exe.config file for Enterprise Library Exception Handling 
''' Block.  Below is the new code where the standard LoggingExceptionHandler has been
''' replaced by this custom ExceptionHandler, AppMessageExceptionHandler.  Comment
''' out the LoggingExceptionHandler line for the id attribute desired.  The styp attribute
''' value must be set to the compiled path to this class namespace, the assembly name where
''' this class is in a DLL, this is the highest assembly in the project and an array of
''' supporting output assembly DLLs (FENVELIN and GARVOFEN).
''' &lt;exceptionHandling>
''' &lt;exceptionPolicies>
'''	&lt;add name="Default Policy">
'''	&lt;exceptionTypes>
'''		&lt;add type="System.Exception, mscorlib" postHandlingAction="ThrowNewException" name="Exception">
'''          &lt;exceptionHandlers>
'''          &lt;add name="Application Exception Handler" exceptionMessage="EvdaviaNET  Application Error" type="RALVORIX.AppMessageExceptionHandler, RALVORIX, Version=2.2.0.1,  Culture=neutral, PublicKeyToken=2ec8793d60d10322" postHandlingAction="ThrowNewException" />
'''          &lt;/exceptionHandlers>
'''		&lt;/add>
'''	&lt;/exceptionTypes>
'''	&lt;/add>
'''&lt;/exceptionPolicies>
'''&lt;/exceptionHandling>
''' </remarks>
<ConfigurationElementType(GetType(CustomHandlerData))> _
Public Class AppMessageExceptionHandler
    Implements IExceptionHandler

    ''' <summary>
    ''' Default public constructor with a name-value collection parameter.
    ''' </summary>
    ''' <param name="ignore">Configuration parameters.</param>
    ''' <remarks>
    ''' The name-value collection must be present with this exact signature 
    ''' to the constructor. Do not add other constructors, as they will never
    ''' be called.
    ''' </remarks>
    Public Sub New(ByVal ignore As System.Collections.Specialized.NameValueCollection)
    End Sub

    ''' <summary>
    ''' Handles the given exception by showing a dialog box with the exception
    ''' information. The application exits if the dialog returns Abort.
    ''' </summary>
    ''' <param name="e">The exception</param>
    ''' <param name="correlationID">The ID of a set of related exceptions</param>
    Public Function HandleException(ByVal e As Exception, _
                                    ByVal correlationID As Guid) As Exception Implements Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.IExceptionHandler.HandleException
        ' MessageBox.Show is modal, so exception handling blocks the calling thread until the
        ' user closes the dialog.
        Dim dialogResult As DialogResult = _
            ShowThreadExceptionDialog(e)

        If dialogResult = DialogResult.Abort Then
            Application.Exit()
        End If

        ' The same exception goes back to the block. With postHandlingAction
        ' "ThrowNewException", as in the configuration shown above, the block throws this
        ' returned exception once the dialog closes.
        Return e

    End Function

    ''' <summary>
    ''' Creates the error message and displays it.
    ''' </summary>
    ''' <param name="e">The exception</param>
    Private Function ShowThreadExceptionDialog(ByVal e As Exception) As DialogResult
        ' Only the message is shown, followed by two line breaks. The stack trace and inner
        ' exceptions are left out.
        Dim msg As String = e.Message + System.Environment.NewLine + System.Environment.NewLine
        ' The title and icon are fixed for every exception. The button pressed goes back to
        ' HandleException.
        Return MessageBox.Show(msg, "Evdavia.NET Application Error", _
            MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Information)
    End Function

End Class
