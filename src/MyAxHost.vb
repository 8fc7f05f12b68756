' Converts a System.Drawing.Image into an OLE IPictureDisp by subclassing AxHost, whose conversion
' helper is protected and so unreachable from outside.
Imports System
Imports System.Drawing
Imports Microsoft.Office.Interop.Excel

Public Class MyAxHost
    Inherits AxHost
    Public Shared Function IPictureDisp( _
        ByVal Image As System.Drawing.Image) As stdole.IPictureDisp
        Dim p As stdole.IPictureDisp
        p = GetIPictureDispFromPicture(Image)
        Return p
    End Function
    Public Sub New()
        MyBase.New("59EE46BA-677D-4d20-BF10-8D8067CB8B33")
    End Sub
End Class
