' Stand-in for the Windows Script Host shell object ("WScript.Shell", found by CreateObject through its ProgId) written for this project: CreateShortcut gives a shortcut whose Save writes it as a plain desktop-entry text file.
Imports System.Runtime.InteropServices

Namespace WScript

    <ProgId("WScript.Shell")>
    Public Class Shell
        Public Function CreateShortcut(ByVal PathLink As String) As Shortcut
            Return New Shortcut(PathLink)
        End Function
    End Class

    Public Class Shortcut
        Private ReadOnly file As String

        Friend Sub New(ByVal file As String)
            Me.file = file
        End Sub

        Public Property Arguments As String = ""
        Public Property TargetPath As String = ""
        Public Property Description As String = ""
        Public Property IconLocation As String = ""
        Public Property WorkingDirectory As String = ""

        ''' <summary>Writes the shortcut to its file, replacing one that is there.</summary>
        Public Sub Save()
            Dim exec As String = TargetPath
            If Arguments.Length <> 0 Then exec = exec & " " & Arguments
            System.IO.File.WriteAllText(file, _
                "[Desktop Entry]" & vbLf & _
                "Type=Application" & vbLf & _
                "Name=" & System.IO.Path.GetFileNameWithoutExtension(file) & vbLf & _
                "Comment=" & Description & vbLf & _
                "Exec=" & exec & vbLf & _
                "Path=" & WorkingDirectory & vbLf & _
                "Icon=" & IconLocation & vbLf)
        End Sub
    End Class

End Namespace
