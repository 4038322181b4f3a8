' Resolves system variables through a shared GSysVars object, which is created on first use.
' Depending on the flags, it returns the variable list, a list string, a user selection, or the
' substituted value of Data.
Option Strict Off
Option Explicit On

Friend Module modParameter

    ' DESCRIPTION:
    '   Substitutes system variables in the data or returns their list
    Public Function SubstituteSysVars(Optional ByVal Data As Object = "", Optional ByVal GetList As Boolean = False, Optional ByVal UserSelect As Boolean = False, Optional ByVal GetListString As Boolean = False, Optional ByVal ContainerVarList As Object = Nothing, Optional ByVal ForceCacheVarValue As Object = Nothing) As Object

        ' Nothing is resolved unless Data contains "@" or a list or select flag is set. For
        ' example, "abc" comes back unchanged.
        If InStr(Data, "@") > 0 Or GetList Or UserSelect Or GetListString Then

            ' GSysVars is created once and reused by later calls. If creation fails, Data is
            ' returned as given.
            If GSysVars Is Nothing Then
                GSysVars = TryGetObject("PLPLUGD.CSystemVariable", False)
            End If

            If GSysVars IsNot Nothing Then
                GSysVars.SysVarINIFile = GAPP.ININame

                If ContainerVarList IsNot Nothing Then
                    GSysVars.ContainerVars = ContainerVarList
                End If

                If ForceCacheVarValue IsNot Nothing Then
                    GSysVars.CacheSysVar(Data, ForceCacheVarValue)
                End If

                ' The flags are checked in a fixed order: GetList, then GetListString, then
                ' UserSelect, and only then substitution.
                If GetList Then
                    SubstituteSysVars = GSysVars.List(False)
                ElseIf GetListString Then
                    SubstituteSysVars = GSysVars.List(True)
                ElseIf UserSelect Then
                    SubstituteSysVars = GSysVars.UserSelect
                Else
                    SubstituteSysVars = GSysVars.Value(Data)
                End If
            Else
                SubstituteSysVars = Data
            End If
        Else
            SubstituteSysVars = Data
        End If

    End Function

End Module
