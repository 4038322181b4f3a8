''' <summary>
''' Contract reporting whether children can be filtered and holding the criteria text.
''' </summary>
Public Interface IAFilterChildren
    ReadOnly Property CanBeFiltered() As Boolean
    Property FilterCriteria() As String

End Interface
