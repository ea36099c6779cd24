' Adds a file to the Windows shell's recent documents list, declaring the native call twice so it
' accepts either a path string or an item-ID pointer.
Imports System.Runtime.InteropServices

Public Class ShellApi
    Public Enum ShellAddToRecentDocsFlags
        Pidl = &H1
        Path = &H2
    End Enum
    Public Shared Sub AddToRecentDocs(ByVal path As String)
        ' The Path flag makes the shell read the argument as an ANSI path string, matching that
        ' overload's CharSet.
        SHAddToRecentDocs(ShellAddToRecentDocsFlags.Path, path)
    End Sub

    <DllImport("shell32.dll", CharSet:=CharSet.Ansi)> Public Shared Sub SHAddToRecentDocs(ByVal flag As ShellAddToRecentDocsFlags, ByVal path As String)
    End Sub

    <DllImport("shell32.dll")> Public Shared Sub SHAddToRecentDocs(ByVal flag As ShellAddToRecentDocsFlags, ByVal pidl As IntPtr)
    End Sub
End Class
