Namespace AlphaCam.Nesting
Public Module ControlFinder
    ''' <summary>
    ''' Searches root and every nested container for a control with this Name. Nothing comes back
    ''' when the name is blank, when no control carries it, or when the match is of another type,
    ''' so callers can test the result with IsNot Nothing or ?.
    ''' </summary>
    Public Function FindControl(Of T As Control)(root As Control, name As String) As T
        ' Controls.Find throws on a blank key, so a blank name ends here.
        If root Is Nothing OrElse String.IsNullOrEmpty(name) Then Return Nothing

        ' Find compares names ignoring case, as the designer's own lookups do.
        Return root.Controls.Find(name, True).OfType(Of T)().FirstOrDefault()
    End Function
End Module
End Namespace
