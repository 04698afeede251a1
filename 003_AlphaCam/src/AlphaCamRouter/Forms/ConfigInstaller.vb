Imports System.ComponentModel
Imports System.Configuration.Install
Imports App.Strings

Namespace AlphaCamRouter.Forms
''' <summary>
''' Runs during setup: after the base install, writes the text of one context parameter into a
''' table-named file inside the directory given by another parameter.
''' </summary>
<RunInstaller(True)>
Public Class ConfigInstaller
    Inherits Installer

    Public Overrides Sub Install(d As IDictionary)
        MyBase.Install(d)

        Dim targetDir = Me.Context.Parameters(StringTable.GetString1014())
        Dim content = Me.Context.Parameters(StringTable.GetString1015())

        System.IO.File.WriteAllText(System.IO.Path.Combine(targetDir, StringTable.GetString1016()), content)

    End Sub
End Class
End Namespace
