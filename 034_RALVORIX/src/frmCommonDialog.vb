''' <summary>
''' Declares a class with no members or event handlers of its own.
''' </summary>
Public Class frmCommonDialog

End Class
