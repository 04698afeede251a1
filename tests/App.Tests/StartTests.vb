Imports System.Reflection
Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms

Public Class StartTests
    <Fact>
    Public Sub ProgramStartsMainFormConnectedToTheCamApplication()
        Dim form = ProgramHost.Form
        Assert.True(ProgramHost.OnUi(Function() form.Visible))
        Assert.NotNull(AppState.RouterApp)
        ' The My application's start form is the running form that the CAM modules reach.
        Dim flags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim application = GetType(MainForm).Assembly.GetType("My.MyProject").GetProperty("Application", flags).GetValue(Nothing)
        ProgramHost.OnUi(Sub() application.GetType().GetMethod("OnCreateMainForm", flags).Invoke(application, Nothing))
        Assert.Same(form, application.GetType().GetProperty("MainForm", flags).GetValue(application))
        ' The Optimize tab shows the cut plan view that the constructor made.
        ProgramHost.OnUi(Sub() form.MainTabs.SelectedTab = form.OptimizeTab)
        Assert.Equal(1, ProgramHost.OnUi(Function() form.OptimizeTab.Controls.OfType(Of CutPlanPanel)().Count()))
    End Sub
End Class
