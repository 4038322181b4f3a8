''' <summary>
''' Marker attribute with no members of its own, allowed only on properties.
''' </summary>
<AttributeUsage(AttributeTargets.Property)> _
Public Class ALRefreshDataEntityPropertyAfterInsertAttribute
    Inherits Attribute

End Class
