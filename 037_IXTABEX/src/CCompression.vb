' Packs one existing file into a zip archive with the Ionic.Zip library and returns the archive's
' path. CompressFile builds a default output path from the three string helpers below, which split
' a path at its last backslash and a name at its last dot. An archive that already exists is
' either deleted silently or, when confirmation is asked for, replaced or renamed after the user
' answers dialogs. A missing source file raises an exception before anything is written.
Imports Ionic.Zip

Public Class CCompression
    Public Shared Function CompressFile(FullPath As String, Optional NewFullPath As String = "", Optional ConfirmOverwrite As Boolean = False) As String
        Dim zip As ZipFile
        Dim strPath As String
        Dim strFileName As String
        Dim strBase As String
        Dim strTxt As String

        ' Returns the archive path actually written, which differs from NewFullPath when the user
        ' picks another name.
        If IO.File.Exists(FullPath) Then
            ' Default name example: C:\data\report.txt gives folder C:\data\, name report.txt,
            ' base report and output C:\data\report.zip.
            If NewFullPath = "" Then
                strPath = CCompression.FolderFromFileName(FullPath)
                strFileName = CCompression.FileNameFromFullPath(FullPath)
                strBase = CCompression.BaseFileNameFromFileName(strFileName)
                NewFullPath = strPath & strBase & ".zip"
            End If

            If IO.File.Exists(NewFullPath) Then
                If ConfirmOverwrite Then
                    If MessageBox.Show("The Output File Exists. Overwrite?", "File Exists",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                       MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        IO.File.Delete(NewFullPath)
                    Else
                        strTxt = ""

                        ' Asks again until the answer is longer than four characters and ends in
                        ' .zip in any letter case, such as "a.zip". The name is then placed in the
                        ' source file's folder. An empty answer or Cancel writes nothing and returns "".
                        While Not (strTxt <> "" And Right(strTxt, 4).ToUpper = ".ZIP" And strTxt.Length > 4)
                            strTxt = InputBox("Enter New Filename: (*.zip)", "New Filename")
                            If strTxt = "" Then Return ""
                        End While

                        NewFullPath = CCompression.FolderFromFileName(FullPath) & strTxt
                    End If
                Else
                    IO.File.Delete(NewFullPath)
                End If
            End If

            ' The source goes to the archive root, with no folder inside the zip, because the
            ' directory path passed to AddFile is empty.
            zip = New ZipFile(NewFullPath)
            zip.AddFile(FullPath, "")
            zip.Save()

            zip = Nothing

            Return NewFullPath
        Else
            Throw New Exception("The Specified File Does Not Exist")
        End If
    End Function

    ''' <summary>
    ''' Keeps everything up to and including the last backslash; with none, LastIndexOfAny gives -1,
    ''' the index becomes 0 and the result is empty.
    ''' </summary>
    Public Shared Function FolderFromFileName(FileFullPath As String) As String
        Dim index As Integer

        index = FileFullPath.LastIndexOfAny("\")
        index += 1
        FolderFromFileName = FileFullPath.Substring(0, index)
    End Function

    Public Shared Function FileNameFromFullPath(FileFullPath As String) As String
        Dim index As Integer

        index = FileFullPath.LastIndexOfAny("\")
        index += 1
        FileNameFromFullPath = FileFullPath.Substring(index, Len(FileFullPath) - index)
    End Function

    ''' <summary>
    ''' Cuts at the last dot, so archive.tar.gz gives archive.tar; a name with no dot comes back
    ''' whole.
    ''' </summary>
    Public Shared Function BaseFileNameFromFileName(FileName As String) As String
        Dim index As Integer

        index = FileName.LastIndexOfAny(".")
        If index < 0 Then index = FileName.Length
        BaseFileNameFromFileName = FileName.Substring(0, index)
    End Function
End Class
