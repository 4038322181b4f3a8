''' <summary>
''' Returns the local computer's name as the workstation name.
''' </summary>
Module modSystem

    Public Function GetWorkstationName() As String

        GetWorkstationName = My.Computer.Name

    End Function

End Module
