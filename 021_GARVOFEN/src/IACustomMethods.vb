''' <summary>
''' Contract letting an object advertise named custom methods with descriptions, and run one by
''' name.
''' </summary>
Public Interface IACustomMethods
    ReadOnly Property HasMethods() As Boolean
    ReadOnly Property MethodCallList() As Object
    ReadOnly Property MethodDescList() As Object

    Sub ExecMethod(ByVal Name As Object)

    ReadOnly Property UsesToolbar() As Object

End Interface
