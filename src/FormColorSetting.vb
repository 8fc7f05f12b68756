' Applies a background color from a small palette: 0 gives the system Control color, 1 WhiteSmoke,
' 2 Snow, 3 Lavender, and any other value falls back to Control. ColorSetting reads the index from
' the client settings and also colors the inner panels of forms named LayoutDialog or LayoutBase.
' ColorSetting2 takes the index directly and sets only the form's own BackColor.
Option Explicit On
Public Class FormColorSetting
    Public Sub New()

    End Sub

    Public Sub ColorSetting(ByVal frm As Form)
        Dim colors As System.Drawing.Color
        Select Case cClientSettings.Instance.SysDialogColor
            Case 0
                colors = System.Drawing.SystemColors.Control
            Case 1
                colors = System.Drawing.Color.WhiteSmoke
            Case 2
                colors = System.Drawing.Color.Snow
            Case 3
                colors = System.Drawing.Color.Lavender
            Case Else
                colors = System.Drawing.SystemColors.Control
        End Select
        frm.BackColor = colors
        ' Forms are matched by their Name property. CType then assumes that a form with that name
        ' really is of that type.
        If frm.Name.Equals("LayoutDialog") Then
            ColorSetting_Layoutdialog(CType(frm, LayoutDialog), colors)
        End If
        If frm.Name.Equals("LayoutBase") Then
            ColorSetting_LayoutBase(CType(frm, LayoutBase), colors)
        End If


    End Sub

    'カラーを決め打ち
    Public Sub ColorSetting2(ByVal frm As Form, ByVal colorIndex As Integer)
        Dim colors As System.Drawing.Color
        Select Case colorIndex
            Case 0
                colors = System.Drawing.SystemColors.Control
            Case 1
                colors = System.Drawing.Color.WhiteSmoke
            Case 2
                colors = System.Drawing.Color.Snow
            Case 3
                colors = System.Drawing.Color.Lavender
            Case Else
                colors = System.Drawing.SystemColors.Control
        End Select
        frm.BackColor = colors
    End Sub

    Private Sub ColorSetting_Layoutdialog(ByVal frm As LayoutDialog, ByVal colors As System.Drawing.Color)
        frm.Panel_Bottom.BackColor = colors
    End Sub

    Private Sub ColorSetting_LayoutBase(ByVal frm As LayoutBase, ByVal colors As System.Drawing.Color)
        ' With the default Control color, the panels become Transparent so the form's own
        ' background shows through. Other colors are set on them explicitly.
        If colors = System.Drawing.SystemColors.Control Then
            frm.Panel1.BackColor = System.Drawing.Color.Transparent
            frm.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Else
            frm.Panel1.BackColor = colors
            frm.TableLayoutPanel1.BackColor = colors
        End If
    End Sub


End Class
