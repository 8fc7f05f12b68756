' Deletes the file at a path if it exists, first clearing its read-only flag so the delete is not
' refused; a missing file is ignored.
Imports ImageComboBoxControl

Imports Microsoft.Office.Interop.Excel
Imports System.IO

Imports System.Data.OleDb

Public Class IOUtility
    Public Shared Sub DeleteFile(ByVal nFilePath As String)
        Dim m As New System.IO.FileInfo(nFilePath)
        If (m.Exists) Then
            If ((m.Attributes And System.IO.FileAttributes.ReadOnly) > 0) Then
                ' Setting Normal replaces every attribute, not only ReadOnly, just before the file
                ' is removed.
                m.Attributes = System.IO.FileAttributes.Normal
            End If
            m.Delete()
        End If
    End Sub
End Class
