''' <summary>
''' Applies to classes only. The friendly name is stored exactly as given, with no check for empty
''' or Nothing.
''' </summary>
<AttributeUsage(AttributeTargets.Class)> Public Class ALGUIEditableEntityAttribute
    Inherits Attribute

    Private mstrGUIFriendlyName As String
    Public Sub New(ByVal guiFriendlyName As String)

        'Used to *mark* an entity class as being one that is editable
        'by end users and hence likely to be used in list definitions and the like.

        mstrGUIFriendlyName = guiFriendlyName

    End Sub
    Public ReadOnly Property FriendlyName() As String
        Get
            FriendlyName = mstrGUIFriendlyName
        End Get
    End Property

End Class
