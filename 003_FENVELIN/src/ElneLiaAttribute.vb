''' <summary>
''' A data entity marked with this attribute will be tracked in the audit trail
''' and also have standard properties added (DateCreated, LastUpdated, etc.)
''' </summary>
<AttributeUsage(AttributeTargets.Class)> _
Public Class ElneLiaAttribute
    Inherits Attribute

End Class
