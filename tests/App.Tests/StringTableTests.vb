Imports System.Reflection
Imports App.Strings
Imports AlphaCam.Nesting
Imports AlphaCamRouter.Forms

Public Class StringTableTests
    <Fact>
    Public Sub EveryGetterDecodesWholeCharacters()
        Dim getters = GetType(StringTable).GetMethods(BindingFlags.Public Or BindingFlags.Static).
            Where(Function(m) m.Name.StartsWith("GetString") OrElse m.Name.StartsWith("CachedString")).ToList()
        Assert.Equal(1092, getters.Count)
        For Each getter In getters
            ' A slice that cuts a character in two decodes to the replacement character.
            Assert.False(CStr(getter.Invoke(Nothing, Nothing)).Contains(ChrW(&HFFFD)), getter.Name)
        Next
    End Sub

    <Fact>
    Public Sub EntriesThatNameOneThingAgree()
        ' The tool folder and pattern LoadFileLists lists are the ones SelectToolFile searches.
        Assert.Equal(StringTable.GetString283(), StringTable.GetString1146())
        Assert.Equal(StringTable.GetString134(), StringTable.GetString1147())
        ' The watchdog looks for the process that CloseAlphaCamProcesses ends.
        Assert.Equal(StringTable.GetString1013(), StringTable.GetString1180())
        ' The help page's virtual host is the one its address names.
        Assert.Contains(StringTable.GetString1388(), StringTable.CachedString408())
    End Sub

    <Fact>
    Public Sub NamesLookedUpFindTheDesignerControls()
        Dim form = ProgramHost.Form
        ProgramHost.OnUi(
            Sub()
                Assert.Same(form, Application.OpenForms(StringTable.GetString92()))
                Assert.Same(form.ParameterGrid, ControlFinder.FindControl(Of DataGridView)(form, StringTable.GetString867()))
                Assert.Same(form.MergePlatesCheck, ControlFinder.FindControl(Of CheckBox)(form, StringTable.CachedString745()))
                Assert.Same(form.PriorityCheckBox, ControlFinder.FindControl(Of CheckBox)(form, StringTable.GetString773()))
            End Sub)
    End Sub
End Class
