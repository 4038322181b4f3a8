''' <summary>
''' Declares an empty class with no fields, properties or methods.
''' </summary>
Public Class frmCdlg

End Class
