''' <summary>
''' Tells ParseSingleValue whether a value's runtime type is an enum.
''' </summary>
Module modFENVELIN

    Public Function IsEnumValue(ByVal val As Object) As Boolean
        Return val.GetType.IsEnum
    End Function

End Module
