''' <summary>
''' Contract for objects that raise a Status event carrying a text message.
''' </summary>
Public Interface IAReportStatus
    Event Status(ByVal Message As String)

End Interface
