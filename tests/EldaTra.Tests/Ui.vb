Imports System.Reflection

''' <summary>
''' Drives the programs' forms from a test: answers their modal prompts as a user would, waits for
''' their work, and reaches the members that the forms keep to themselves.
''' </summary>
Public Class Ui

    ''' <summary>
    ''' Answers the next modal forms in turn: a String types into an input box and presses OK,
    ''' Nothing presses its Cancel, a DialogResult answers a message box. The captions of the
    ''' forms answered are kept in Seen, and the text each input box showed in Defaults.
    ''' </summary>
    Public Class Prompts
        Implements IDisposable

        Private ReadOnly mqueAnswers As Queue(Of Object)
        Private ReadOnly mlstAnswered As New List(Of Form)
        Public ReadOnly Seen As New List(Of String)
        Public ReadOnly Defaults As New List(Of String)

        Public Sub New(ByVal ParamArray answers() As Object)
            mqueAnswers = New Queue(Of Object)(answers)
            AddHandler Application.Idle, AddressOf OnIdle
        End Sub

        Private Sub OnIdle(ByVal sender As Object, ByVal e As EventArgs)
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                If Not f.Modal OrElse Not f.Visible OrElse mlstAnswered.Contains(f) Then Continue For
                mlstAnswered.Add(f)
                Seen.Add(f.Text)
                Dim answer As Object = If(mqueAnswers.Count > 0, mqueAnswers.Dequeue(), DialogResult.Cancel)
                If TypeOf f Is IXTABEX.frmInputString Then
                    Defaults.Add(CType(f, IXTABEX.frmInputString).Value)
                    Dim buttons = f.Controls.OfType(Of IXTABEX.ucOKCancel)().First()
                    If answer Is Nothing Then
                        buttons.CancelButton.PerformClick()
                    Else
                        CType(f, IXTABEX.frmInputString).Value = CStr(answer)
                        buttons.OKButton.PerformClick()
                    End If
                Else
                    f.DialogResult = CType(answer, DialogResult)
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            RemoveHandler Application.Idle, AddressOf OnIdle
        End Sub
    End Class

    ''' <summary>
    ''' Lets the forms run until the condition holds.
    ''' </summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Do Until condition()
            Application.DoEvents()
            Threading.Thread.Sleep(10)
            If sw.Elapsed.TotalSeconds > seconds Then Throw New TimeoutException("Waited " & seconds & " s")
        Loop
    End Sub

    Private Const ALL As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Public Shared Function [Call](ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Try
            Return target.GetType().GetMethod(name, ALL).Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, ALL).GetValue(target)
    End Function

    Public Shared Function Prop(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetProperty(name, ALL).GetValue(target, Nothing)
    End Function

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True).First(), T)
    End Function

    ''' <summary>
    ''' The module (or class) of the program's assembly with the given full name.
    ''' </summary>
    Public Shared Function TypeOf_(ByVal sample As Type, ByVal fullName As String) As Type
        Return sample.Assembly.GetType(fullName, True)
    End Function

    Public Shared Sub SetShared(ByVal type As Type, ByVal name As String, ByVal value As Object)
        type.GetField(name, ALL).SetValue(Nothing, value)
    End Sub

    Public Shared Function CallShared(ByVal type As Type, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Try
            Return type.GetMethod(name, ALL).Invoke(Nothing, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

End Class
