' Subclasses AxHost only to reach its protected converter from a .NET Image to a COM picture.
Imports System.Drawing
Imports System.Windows.Forms

Friend Class IPictureDispHost
    Inherits AxHost

    Sub New()
        MyBase.New("")
    End Sub

    Shared Function GetIPictureDisp(ByVal Image As Image) As Object
        Return AxHost.GetIPictureDispFromPicture(Image)
    End Function

End Class
