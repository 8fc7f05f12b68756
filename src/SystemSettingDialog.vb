' Designer-generated partial form class for a settings dialog that declares its check boxes, radio
' buttons, labels and a tab page as WithEvents fields and disposes of them through the designer's
' component container. Dispose releases that container first and then hands off to the base Form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SystemSettingDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True (an explicit Dispose call),
        ' and only if the container was ever created, since it stays Nothing when no component
        ' needed it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own resources are released even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in this class bind to these controls, and Friend
    ''' gives code in the same assembly access to them.
    ''' </summary>
    Friend WithEvents Total_CheckBox_sum_ShowProperty As System.Windows.Forms.CheckBox
    Friend WithEvents Total_CheckBox_sum_ShowSearch As System.Windows.Forms.CheckBox
    Friend WithEvents Total_RadioButton_sum_Pattern3 As System.Windows.Forms.RadioButton
    Friend WithEvents Total_RadioButton_sum_Custom As System.Windows.Forms.RadioButton
    Friend WithEvents Total_RadioButton_sum_Pattern2 As System.Windows.Forms.RadioButton
    Friend WithEvents Total_RadioButton_sum_Pattern1 As System.Windows.Forms.RadioButton
    Friend WithEvents Total_Label1 As System.Windows.Forms.Label
    Friend WithEvents Total_TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Display_CheckBox_FormLink2 As System.Windows.Forms.CheckBox
    Friend WithEvents Display_CheckBox_FormLink As System.Windows.Forms.CheckBox
    Friend WithEvents Total_Label2 As System.Windows.Forms.Label
    Friend WithEvents Whole_CheckBox_WebModeMenu As System.Windows.Forms.CheckBox
    Friend WithEvents Language_RadioButton_Chinese As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Starts as Nothing, so any code that uses it needs it assigned first.
    ''' </summary>
    Private appclass As AddinDatalizerClass

End Class
