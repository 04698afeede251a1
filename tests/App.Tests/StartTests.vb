Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms

Public Class StartTests
    <Fact>
    Public Sub ProgramStartsMainFormConnectedToTheCamApplication()
        Dim form = ProgramHost.Form
        Assert.True(ProgramHost.OnUi(Function() form.Visible))
        Assert.NotNull(AppState.RouterApp)
        ' The Optimize tab shows the cut plan view that the constructor made.
        ProgramHost.OnUi(Sub() form.GetMainTabs.SelectedTab = form.GetOptimizeTab)
        Assert.Equal(1, ProgramHost.OnUi(Function() form.GetOptimizeTab.Controls.OfType(Of CutPlanPanel)().Count()))
    End Sub
End Class
