''' <summary>
''' Overview of the data patterns and data groups available to the current definition, with the
''' buttons that open their list dialogs. The lists are rebuilt when those dialogs close.
''' </summary>
Public Class DataManagementDialog
    Private appclass As AddinDatalizerClass
    Private dataUtility As DataPatternUtility

    Public Sub New(ByVal app As AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
        dataUtility = New DataPatternUtility(appclass)
    End Sub

    Private Sub DataManagementDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        appclass.frmColorSetting.ColorSetting(Me)
        DocumentLoad()
    End Sub

    Private Sub DocumentLoad()
        dataUtility.CreateDataPatternList(ListView_Pattern, False)
        dataUtility.CreateDataGroupList(ListView_Group, False)
    End Sub

    Private Sub Button_Pattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Pattern.Click
        appclass.cmdutil.DataPattern()
        DocumentLoad()
    End Sub

    Private Sub Button_Group_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Group.Click
        appclass.cmdutil.DataGroup()
        DocumentLoad()
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub
End Class
