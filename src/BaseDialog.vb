''' <summary>
''' Windows Forms base form that adds no members of its own.
''' </summary>
Public Class BaseDialog
    Inherits System.Windows.Forms.Form
End Class
