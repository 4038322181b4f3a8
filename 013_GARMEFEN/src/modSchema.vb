' SQL text helpers for building query strings.
Option Strict Off
Option Explicit On 
Module modSchema
	
	Public Const ANSI_92_HOLDER As String = "ANSI92"
	
	Public Const SQL_92_DATE_ESCAPE_SEQ As String = "{d 'YYYY-MM-DD'}"
	Public Const SQL_92_TIME_ESCAPE_SEQ As String = "{t 'hh:mm:ss'}"
	Public Const SQL_92_DATETIME_ESCAPE_SEQ As String = "{ts 'YYYY-MM-DD hh:mm:ss'}"
	
	Public Function DoesContainWhereClause(ByVal Join As String) As Boolean
		
        ' Upper-casing makes the check case-insensitive. WHERE counts only when a space or CRLF
        ' sits on each side, so "NOWHERE " does not match.
        Join = UCase(Join)
		
		'Does the Join string already contain a WHERE clause?
		DoesContainWhereClause = InStr(Join, " WHERE ") > 0 Or InStr(Join, vbCrLf & "WHERE ") > 0 Or InStr(Join, " WHERE" & vbCrLf) > 0 Or InStr(Join, vbCrLf & "WHERE" & vbCrLf) > 0
		
	End Function
	
    Public Function ReplaceSingleQuotes(ByVal Value) As Object
        ' Values that start with an ODBC escape prefix ("{d '", "{t '" or "{ts '") are left as
        ' they are. Otherwise doubled quotes become single, so "O''Brien" becomes "O'Brien".
        If Value Like Left(SQL_92_DATE_ESCAPE_SEQ, 4) & "*" Or Value Like Left(SQL_92_TIME_ESCAPE_SEQ, 4) & "*" Or Value Like Left(SQL_92_DATETIME_ESCAPE_SEQ, 5) & "*" Then
        Else
            Value = Replace(Value, "''", "'")
        End If
        ReplaceSingleQuotes = Value
    End Function
End Module
