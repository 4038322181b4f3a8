''' <summary>
''' Reports an error to the user in a message box; an empty title gives the tool's name.
''' </summary>
Friend Module ErrorHandler

    Public Function AppErrorHandle(ByVal ex As Exception, ByVal Title As String, ByVal Icon As MessageBoxIcon, ByVal Buttons As MessageBoxButtons) As DialogResult
        If Title = "" Then Title = "Date Dimension Builder"
        Return MessageBox.Show(ex.Message, Title, Buttons, Icon)
    End Function

End Module
