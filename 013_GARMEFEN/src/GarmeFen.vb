' Expands @NAME@ tokens in a piece of text into the current date, time, year, quarter, user name
' and machine name. Value asks SupportedVariables for the token list on every call. That list is
' the built-in names, plus names from the INI file in SysVarINIFile or from the ContainerVars
' array, if either was set beforehand. Value then replaces each token it finds, in list order. An
' exception type for an unset uploads folder sits alongside.
Imports System.Globalization
Imports FENVELIN


#Region "System Variables"

<System.Runtime.InteropServices.ProgId("PLPLUGD.CSystemVariable")> Public Class CSystemVariable

  ' PURPOSE : To provide a collection of system variables, which can be accessed
  '           using an eval code @VARIABLENAME@ , and return the value of that
  '           system variable.

  '--------------------------------------
  '------ Declaration Region -----------
  '--------------------------------------

  ' Other Private Variables:
  Const PREFERRED_DATE_FORMAT As String = "dd MMMM yyyy"
  Private arrSupportedFunctions
  ''' <summary>
  ''' Path of an INI file; when non-empty, the GlobalSysVars section's Active key adds names to the
  ''' token list on the next Value call.
  ''' </summary>
  Public SysVarINIFile As String

#Region "Private Functions"
  Private arrSysVars As Object 'Collection
  Private arrINIVars As Object
  Private arrAllVars As Object
  ''' <summary>
  ''' When this holds an array, the built-in names are combined with it, and names read from the INI
  ''' file are left out of the result.
  ''' </summary>
  Public ContainerVars As Object = Nothing

  ''' <summary>
  ''' Rebuilds the list on each call, so changes to SysVarINIFile or ContainerVars apply to the next
  ''' Value call.
  ''' </summary>
  Private Function SupportedVariables()

    Dim arrVars() As Object = _
      New Object() {"@DATE@", "@YEAR@", "@MONTH@", _
                    "@DAY@", "@MONTHNAME@", "@WEEKDAY@", _
                    "@DAYNAME@", "@MONTHSTART@", "@MONTHEND@", _
                    "@PRIORYEAR@", "@PRIORYEAR1@", "@PRIORYEAR2@", "@PRIORYEAR3@", "@PRIORYEAR4@", "@PRIORYEAR5@", _
                    "@NEXTYEAR@", "@NEXTYEAR1@", "@NEXTYEAR2@", "@NEXTYEAR3@", "@NEXTYEAR4@", "@NEXTYEAR5@", _
                    "@TIME@", "@QUARTER@", "@SYSTEMUSER@", "@WORKSTATION@"}

    If SysVarINIFile > "" Then
      arrINIVars = Trim(modCommonExtensions.GetINIString("GlobalSysVars", "Active", SysVarINIFile))
      If arrINIVars > "" Then
        ' Only the whole string was trimmed, so any spaces after commas stay part of the entry
        ' names.
        arrINIVars = Split(arrINIVars, ",")
        arrAllVars = Union1DArrays(arrVars, arrINIVars)
      Else
        arrINIVars = Nothing
        arrAllVars = arrVars
      End If
    Else : arrAllVars = arrVars
    End If

    If IsArray(ContainerVars) = True Then
      arrAllVars = Union1DArrays(arrVars, ContainerVars)
    End If

    SupportedVariables = arrAllVars


  End Function

  ''' <summary>
  ''' Returns Code as a string with every occurrence of each listed token replaced; TType is always
  ''' set back to 1, whatever the caller passes.
  ''' </summary>
  Public Function Value(ByVal Code As Object, Optional ByRef TType As Long = 1) As Object

    Dim i As Long
    Dim tmpCode As String = Code
    Dim arrVarIndex As Object = SupportedVariables()

    ' PURPOSE : To information associated with a system variable.

    ' INPUTS  : Code - The code being looked up for conversion.
    '           ttype - Type of parameter to be returned

    ' Default to type 1 (text conversion)
    TType = 1



    For i = LBound(arrVarIndex) To UBound(arrVarIndex)

      If InStr(tmpCode, arrVarIndex(i)) > 0 Then
        Select Case arrVarIndex(i)

          Case "@DATE@"
            Value = Format(Now(), PREFERRED_DATE_FORMAT)
          Case "@YEAR@"
            Value = Now.Year
          Case "@MONTH@"
            Value = Now.Month
          Case "@DAY@"
            Value = Now.Day
          Case "@MONTHNAME@"
            Value = DateTimeFormatInfo.CurrentInfo.GetMonthName(Now.Month)
          Case "@WEEKDAY@"
            ' Counting from Sunday, so Sunday gives 1 and Saturday gives 7.
            Value = Weekday(Now, FirstDayOfWeek.Sunday)
          Case "@DAYNAME@"
            Value = DateTimeFormatInfo.CurrentInfo.GetDayName(Now.DayOfWeek)
          Case "@MONTHSTART@"
            Value = Format(CDate("01" & " " & MonthName(Month(Now), False) & " " & Year(Now)), PREFERRED_DATE_FORMAT)
          Case "@MONTHEND@"
            Value = Format(CDate("01" & " " & MonthName(Month(Now), False) & " " & Year(Now)), PREFERRED_DATE_FORMAT)
            ' Adds one month to the first of the month, then steps back one day; for February 2024
            ' this gives 01 March 2024, then 29 February 2024.
            Value = Format(DateAdd("d", -1, DateAdd("m", 1, CDate(Value))), PREFERRED_DATE_FORMAT)
          Case "@PRIORYEAR@", "@PRIORYEAR1@"
            Value = Year(Now) - 1
          Case "@PRIORYEAR2@"
            Value = Year(Now) - 2
          Case "@PRIORYEAR3@"
            Value = Year(Now) - 3
          Case "@PRIORYEAR4@"
            Value = Year(Now) - 4
          Case "@PRIORYEAR5@"
            Value = Year(Now) - 5
          Case "@NEXTYEAR@", "@NEXTYEAR1@"
            Value = Year(Now) + 1
          Case "@NEXTYEAR2@"
            Value = Year(Now) + 2
          Case "@NEXTYEAR3@"
            Value = Year(Now) + 3
          Case "@NEXTYEAR4@"
            Value = Year(Now) + 4
          Case "@NEXTYEAR5@"
            Value = Year(Now) + 5
          Case "@TIME@"
            Value = Format(TimeOfDay, "T")
          Case "@QUARTER@"
            Dim lngMonth As Long
            lngMonth = Now.Month
            ' Switch returns the value for the first true condition, so month 8 fails the first
            ' two tests and gives 3.
            Value = Switch((lngMonth <= 3), 1, (lngMonth <= 6), 2, (lngMonth <= 9), 3, (lngMonth <= 12), 4)
          Case "@SYSTEMUSER@"
            'Virtual function to pass in the system user - NT username.
            Value = System.Environment.UserName
          Case "@WORKSTATION@"
            'Virtual function to pass in the name of the workstation running the instance.
            Value = System.Environment.MachineName
          Case Else
            ' Tokens with no value here are left in place.
            Value = arrVarIndex(i)
        End Select
      End If
      ' This runs on every pass, but Replace changes nothing when the token is absent, so a stale
      ' Value from an earlier token is never inserted.
      tmpCode = Replace(tmpCode, arrVarIndex(i), Value)
    Next

    ' The per-token values were only stepping stones; the caller gets the whole rewritten text.
    Value = tmpCode
  End Function
#End Region

End Class
#End Region
Public Class UploadDataPathNotSetException
  Inherits ApplicationException
  ''' <summary>
  ''' Takes no arguments and always carries the same fixed message about the UploadDataFolder
  ''' setting.
  ''' </summary>
  Public Sub New()
    MyBase.New("The Data File uploads folder (Setting UploadDataFolder in Publisher section of configuration)has not been configured in the configuration settings")
  End Sub
End Class
