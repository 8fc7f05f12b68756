' Stand-in for OLE Automation's picture interface (stdole.IPictureDisp) written for this project: an empty interface, since nothing here reads a picture.

Namespace stdole
    Public Interface IPictureDisp
    End Interface
End Namespace
