''' <summary>
''' A file name, chosen with the base control's OpenFileDialog1.
''' </summary>
Public Class ucALFileBrowseTo
    Inherits ucInheritableSelectControl

    ''' <summary>
    ''' The dialog starts at the current file; Cancel leaves the text as it was.
    ''' </summary>
    Public Overrides Sub SelectData()
        OpenFileDialog1.FileName = TextBox1.Text
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            TextBox1.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Protected Overrides ReadOnly Property Selectable() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal Caption As String)
        MyBase.New(Caption)
    End Sub

    Public Sub New(ByVal Caption As String, ByVal Value As String)
        MyBase.New(Caption, Value)
    End Sub

End Class
