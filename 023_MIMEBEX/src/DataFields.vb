''' <summary>
''' two classes in DataFields.vb
''' </summary>
Public Class DataFields

End Class 'DataFields

''' <summary>
''' Neither class has members. They only provide the type names.
''' </summary>
Public Class DataField

End Class 'DataField
