' Shows a modal text-entry dialog and returns what was typed, or an empty string when the user
' cancels.
Imports System.Runtime.InteropServices.Marshal

Public Class ALGUIFunctions
    Public Shared Function ALInputBox(ByVal Message As String, _
                                Optional ByVal DefaultInputString As String = "", _
                                Optional ByVal CentreToScreen As Boolean = True, _
                                Optional ByVal CentreToParent As Boolean = False, _
                                Optional ByVal Password As Boolean = False, _
                                Optional ByRef Cancelled As Boolean = False) As String


        Dim frmInput As frmInputString

        Dim strRetVal As String

        frmInput = New frmInputString(Message, CentreToScreen, CentreToParent, DefaultInputString, Password)


        With frmInput
            ' ShowDialog blocks until the form closes, so Cancelled and Value are final when read
            ' below.
            .ShowDialog()


            ' The ByRef Cancelled lets callers tell a cancel apart from an empty entry, since both
            ' return "".
            Cancelled = .Cancelled

            If .Cancelled Then
                strRetVal = ""
            Else
                strRetVal = .Value
            End If
            ' The form is disposed only after its results have been copied out.
            .Dispose()
        End With

        Return strRetVal
    End Function
End Class
