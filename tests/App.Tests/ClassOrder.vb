Imports Xunit.Abstractions

<Assembly: TestCollectionOrderer("ClassOrder", "App.Tests")>

''' <summary>
''' All tests share the one running program, so its classes run in one fixed order, by name, with
''' the Home tab's jobs last: the jobs they apply to the form leave the model grid as the wave
''' model's tests do not expect it.
''' </summary>
Public Class ClassOrder
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(collections As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c) c.DisplayName.Contains(NameOf(HomeTabTests))).ThenBy(Function(c) c.DisplayName, StringComparer.Ordinal)
    End Function
End Class
