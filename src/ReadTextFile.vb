' Reads a whole text file into one string, picking the decoding from a name: Shift_JIS, UTF-8, or
' File.ReadAllText's default.
Imports System.IO
Imports System.Text
Public Class ReadTextFile

    Function AllRead(ByVal filename As String, ByVal enc As String) As String
        Dim text As String = String.Empty

        Select Case (enc)
            Case "Shift_JIS"
                text = File.ReadAllText(filename, Encoding.GetEncoding("Shift_JIS"))
            ' The name must be exactly "UTF8"; "UTF-8" with a hyphen falls through to the default
            ' branch.
            Case "UTF8"
                text = File.ReadAllText(filename, Encoding.UTF8)
            ' Any unmatched name, Nothing included, lets ReadAllText detect the encoding itself.
            Case Else
                text = File.ReadAllText(filename)
        End Select

        Return text
    End Function


End Class
