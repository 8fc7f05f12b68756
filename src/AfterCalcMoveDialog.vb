''' <summary>
''' Asks for the offset of a relative item reference in AfterCalcManualDialog's formula, such as
''' [X+2] or [X-1]. OK sets the caller's scrpospara1 to 1 and scrpospara2 to the offset; Cancel
''' sets scrpospara1 to 0.
''' </summary>
Public Class AfterCalcMoveDialog
    Private appclass As AddinDatalizerClass
    Private comForm As AfterCalcManualDialog

    Public Sub New(ByVal app As AddinDatalizerClass, ByVal frm As AfterCalcManualDialog)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        comForm = frm
        ' A result from an earlier use is cleared, so closing the window counts as Cancel.
        comForm.scrpospara1 = 0
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub AfterCalcMoveDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        appclass.frmColorSetting.ColorSetting(Me)
    End Sub

    Private Sub Button_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        comForm.scrpospara2 = CInt(NumericUpDown1.Value)
        comForm.scrpospara1 = 1
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        comForm.scrpospara1 = 0
        Me.Close()
    End Sub
End Class
