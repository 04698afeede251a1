' Stands in for the program's setup file on the update server: a program that the system can
' start, and that installs nothing. setup.exe is this file compiled (see README.md).
Public NotInheritable Class Setup
    Public Shared Sub Main()
    End Sub
End Class
