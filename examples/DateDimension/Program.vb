''' <summary>
''' Does what the BI program that hosts the date dimension builder does: hands it a repository
''' connection string and shows its dialog.
''' Usage: DateDimension.exe ["connection string"]; without one, the evdavia database on this machine.
''' </summary>
Module Program

    Private Const DEFAULT_CONNECTION As String = "Driver={MariaDB Unicode};Server=127.0.0.1;Port=3306;Database=evdavia;Uid=enterprise;Pwd=enterprise;InitStmt=SET sql_mode='MSSQL,IGNORE_SPACE,NO_BACKSLASH_ESCAPES'"

    Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim objModeller As New DateDimensionBuilder.ALDateDimensionModeller
        objModeller.Show(If(args.Length > 0, args(0), DEFAULT_CONNECTION))
    End Sub

End Module
