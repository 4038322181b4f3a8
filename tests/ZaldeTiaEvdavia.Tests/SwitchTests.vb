Imports System.Reflection

Public Class SwitchTests
    Private Shared ReadOnly ModMain As Type = Assembly.Load("ZaldeTiaEvdavia").GetType("ZaldeTia.Evdavia.modMain")

    Private Shared Function Prop(name As String) As Object
        Return ModMain.GetProperty(name, BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).GetValue(Nothing)
    End Function

    Private Shared Sub ProcessArgs(ParamArray args() As String)
        ModMain.GetProperty("RunSilent", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).SetValue(Nothing, True)
        ModMain.GetProperty("CaspolPublisherName", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).SetValue(Nothing, "Evdavia")
        ModMain.GetProperty("InstallCertificate", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic).SetValue(Nothing, False)
        ModMain.GetMethod("ProcessArgs", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, New Object() {args})
    End Sub

    <Fact>
    Public Sub EachSwitchSetsItsOption()
        ProcessArgs("-V", "-NAcme", "-I")
        Assert.False(CBool(Prop("RunSilent")))
        Assert.Equal("Acme", Prop("CaspolPublisherName"))
        Assert.True(CBool(Prop("InstallCertificate")))
    End Sub

    <Fact>
    Public Sub LowerCaseBareAndUnknownSwitchesChangeNothing()
        ProcessArgs("-v", "-N", "-i", "/X")
        Assert.True(CBool(Prop("RunSilent")))
        Assert.Equal("Evdavia", Prop("CaspolPublisherName"))
        Assert.False(CBool(Prop("InstallCertificate")))
    End Sub
End Class
