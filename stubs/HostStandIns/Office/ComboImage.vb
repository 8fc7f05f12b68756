' Stand-in for the image combo box control (ImageComboBoxControl.ComboImage) written for this project: a ComboBox that draws ImageList image n beside item n.
Imports System.Drawing
Imports System.Windows.Forms

Namespace ImageComboBoxControl

    Public Class ComboImage
        Inherits ComboBox

        Public Property ImageList As ImageList

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 Then
                Dim x As Integer = e.Bounds.X
                If ImageList IsNot Nothing AndAlso e.Index < ImageList.Images.Count Then
                    ImageList.Draw(e.Graphics, x, e.Bounds.Y + (e.Bounds.Height - ImageList.ImageSize.Height) \ 2, e.Index)
                    x += ImageList.ImageSize.Width + 2
                End If
                TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, New Point(x, e.Bounds.Y), e.ForeColor)
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

End Namespace
