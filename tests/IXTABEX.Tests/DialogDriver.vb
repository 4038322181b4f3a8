''' <summary>
''' Answers a modal form as a user would: once a form of the given name is open, the action runs on
''' it from the form's own message loop.
''' </summary>
Public Class DialogDriver
    Private ReadOnly mstrFormName As String
    Private ReadOnly mAction As Action(Of Form)
    Public Shown As Boolean

    Private Sub New(ByVal formName As String, ByVal action As Action(Of Form))
        mstrFormName = formName
        mAction = action
        AddHandler Application.Idle, AddressOf OnIdle
    End Sub

    Public Shared Function WhenShown(ByVal formName As String, ByVal action As Action(Of Form)) As DialogDriver
        Return New DialogDriver(formName, action)
    End Function

    Private Sub OnIdle(ByVal sender As Object, ByVal e As EventArgs)
        Dim f = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Name = mstrFormName AndAlso x.Visible)
        If f Is Nothing Then Return
        RemoveHandler Application.Idle, AddressOf OnIdle
        Shown = True
        mAction(f)
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True).First(), T)
    End Function
End Class
