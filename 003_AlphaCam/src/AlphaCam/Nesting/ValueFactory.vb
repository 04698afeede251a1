Namespace AlphaCam.Nesting
''' <summary>
''' A deferred value: the body runs on each Invoke, so every call builds a fresh result.
''' </summary>
Public Delegate Function ValueFactory(Of T)() As T
End Namespace
