''' <summary>
''' Hosts a property grid for editing PDF output settings through a locale-specific settings object
''' chosen at construction, which loads its values when the dialog opens and saves them only when
''' Apply is pressed. Pattern lists held on the add-in are parsed into the shared CommonString lists
''' that feed the grid's choices; this refresh runs on open when the font list is empty, and again
''' from the update button. A guide template dialog can write a chosen template into either the MDI
''' or DBI property. The detail button is enabled only while one of those two properties is
''' selected, and it looks up that template's code and opens its guide sheet.
''' </summary>
Public Class PDFSettingDialog

  Private appclass As AddinDatalizerClass
  ''' <summary>
  ''' Declared as Object so the three locale classes can be used interchangeably; DocumentLoad,
  ''' DocumentSave, Clear and the template properties are resolved at run time by late binding.
  ''' </summary>
  Private prop As Object

  Public Sub New(ByVal app As AddinDatalizerClass)

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。

    appclass = app
    appclass.frmUtility.FormOpacity(Me)

    ' The lists are rebuilt only when the font pattern list is empty, so reopening the dialog
    ' reuses the lists already fetched.
    If appclass.cSub.GuidePtnPdfFontList.Count < 1 Then
      PdfPatternUpdate()
    End If

    ' Locale 1041 selects the _ja class, 2052 the _CHS class, and any other value the default
    ' class.
    Dim nCharSet As Integer = cClientSettings.Instance.GetSysLocaleCnv
    Select Case nCharSet
      Case 1041
        prop = New Property_PDF_ja(appclass)
      Case 2052
        prop = New Property_PDF_CHS(appclass)
      Case Else
        prop = New Property_PDF(appclass)
    End Select


    ' Values are loaded before the object is bound, so the grid shows them from the start.
    prop.DocumentLoad()
    PropertyGrid1.SelectedObject = prop

  End Sub

#Region ">>> 閉じる押下 EVENT "
  Private Sub Button_Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Apply.Click
    ' Only this button saves; Close just closes the form, so edits that were not applied are not
    ' persisted.
    prop.DocumentSave()
  End Sub
  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
    Me.Close()
  End Sub
#End Region

#Region ">>> ガイドテンプレートダイアログ押下 EVENT "
  Private Sub ToolStripButton_Guide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Guide.Click

    Dim fpatternguidetemp As PdfGuideTemplateDialog = New PdfGuideTemplateDialog(appclass)

    Try
      fpatternguidetemp.ShowDialog()

      ' CommonId 0 targets the MDI template and any other value the DBI template; empty CommonData
      ' leaves the property unchanged.
      If fpatternguidetemp.CommonId = 0 Then
        If CBool(fpatternguidetemp.CommonData.Length > 0) Then
          prop.PdfMDITemplate = fpatternguidetemp.CommonData
        End If
      Else
        If CBool(fpatternguidetemp.CommonData.Length > 0) Then
          prop.PdfDBITemplate = fpatternguidetemp.CommonData
        End If
      End If
      ' The property was set on the object directly, so the grid must be refreshed to display it.
      PropertyGrid1.Refresh()
    Catch ex As Exception
      MessageBox.Show(Me, ex.Message)
    Finally
      ' The Finally block disposes the dialog even if showing it or assigning the result throws.
      If fpatternguidetemp IsNot Nothing Then
        fpatternguidetemp.Dispose()
        fpatternguidetemp = Nothing
      End If
    End Try
  End Sub
#End Region

#Region ">>> ガイドシート起動処理 "
  Private Sub ToolStripButton_PtndetailMDI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Ptndetail.Click

    Dim strSheet As String = String.Empty
    Dim strPtnCode As String = String.Empty
    Dim strPtnName As String = String.Empty
    Dim ws As System.Windows.Forms.GridItem
    Dim PropertyDescriptor As System.ComponentModel.PropertyDescriptor
    Dim strpara() As String
    Dim iLoop As Integer

    If PropertyGrid1.SelectedGridItem Is Nothing Then
      Exit Sub
    End If

    ws = PropertyGrid1.SelectedGridItem

    ' The descriptor name picks the list to search and the sheet number passed on: "1" for MDI and
    ' "2" for DBI.
    If Not ws.PropertyDescriptor Is Nothing Then
      PropertyDescriptor = ws.PropertyDescriptor
      Select Case PropertyDescriptor.Name
        Case "PdfMDITemplate"
          strSheet = "1"
          For iLoop = 0 To appclass.cSub.GuidePtnPdfMdiList.Count - 1
            If appclass.cSub.GuidePtnPdfMdiList(iLoop).ToString().Length > 0 Then
              ' An entry "A01*@/-*Standard" splits into code "A01" and name "Standard", and it
              ' matches when the grid value is "Standard"; Exit For keeps the first match when
              ' names repeat.
              strpara = Split(CStr(appclass.cSub.GuidePtnPdfMdiList(iLoop)), "*@/-*")
              If strpara(1).Equals(ws.Value) Then
                strPtnName = strpara(1)
                strPtnCode = strpara(0)
                Exit For
              End If
            End If
          Next
        Case "PdfDBITemplate"
          strSheet = "2"
          For iLoop = 0 To appclass.cSub.GuidePtnPdfDbiList.Count - 1
            If appclass.cSub.GuidePtnPdfDbiList(iLoop).ToString().Length > 0 Then
              strpara = Split(CStr(appclass.cSub.GuidePtnPdfDbiList(iLoop)), "*@/-*")
              If strpara(1).Equals(ws.Value) Then
                strPtnName = strpara(1)
                strPtnCode = strpara(0)
                Exit For
              End If
            End If
          Next
      End Select
      ' Nothing opens when no entry matches, for example when the blank choice is selected.
      If strSheet.Length > 0 AndAlso
         strPtnCode.Length > 0 Then
        appclass.cmdutil.PdfHtml(Me, strSheet, strPtnCode, strPtnName)
      End If
    End If

  End Sub
#End Region

#Region ">>> 初期値押下 EVENT "
  Private Sub ToolStripButton_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_Clear.Click
    prop.Clear()
    PropertyGrid1.Refresh()
  End Sub
#End Region

#Region ">>> 更新押下 EVENT "
  Private Sub ToolStripButton_PtnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton_PtnUpdate.Click
    PdfPatternUpdate()
  End Sub
#End Region

#Region ">>> PDF情報更新処理 "
  Private Sub PdfPatternUpdate()
    Dim guideApi As DatalizerApi

    ' The lists parsed below are read from appclass.cSub after this fetch, and the API is disposed
    ' even if the fetch throws.
    guideApi = New DatalizerApi(appclass, appclass.cNowDoc)
    Try
      guideApi.RsGetGuideDataAllList(2)
    Finally
      guideApi.Dispose()
    End Try

    Dim strpara() As String
    CommonString.PdfMdiTempList.Clear()

    ' A leading empty string gives the template and background lists a blank choice; the font list
    ' gets none.
    CommonString.PdfMdiTempList.Add("")
    Dim ii As Integer
    For ii = 0 To appclass.cSub.GuidePtnPdfMdiList.Count - 1
      strpara = Split(CStr(appclass.cSub.GuidePtnPdfMdiList(ii)), "*@/-*")
      ' Only the name part is kept, so the detail button later recovers the code by matching this
      ' name.
      CommonString.PdfMdiTempList.Add(strpara(1))
    Next

    CommonString.PdfDbiTempList.Clear()
    CommonString.PdfDbiTempList.Add("")
    For ii = 0 To appclass.cSub.GuidePtnPdfDbiList.Count - 1
      strpara = Split(CStr(appclass.cSub.GuidePtnPdfDbiList(ii)), "*@/-*")
      CommonString.PdfDbiTempList.Add(strpara(1))
    Next

    CommonString.PdfBgColorList.Clear()
    CommonString.PdfBgColorList.Add("")
    For ii = 0 To appclass.cSub.GuidePtnBgColorList.Count - 1
      strpara = Split(CStr(appclass.cSub.GuidePtnBgColorList(ii)), "*@/-*")
      CommonString.PdfBgColorList.Add(strpara(1))
    Next

    CommonString.PdfFontList.Clear()
    For ii = 0 To appclass.cSub.GuidePtnPdfFontList.Count - 1
      strpara = Split(CStr(appclass.cSub.GuidePtnPdfFontList(ii)), "*@/-*")
      CommonString.PdfFontList.Add(strpara(1))
    Next

  End Sub
#End Region

#Region ""
  ''' <summary>
  ''' Items without a descriptor, such as category rows, leave the button's enabled state unchanged.
  ''' </summary>
  Private Sub PropertyGrid1_SelectedGridItemChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.SelectedGridItemChangedEventArgs) Handles PropertyGrid1.SelectedGridItemChanged
    Dim ws As System.Windows.Forms.GridItem
    Dim PropertyDescriptor As System.ComponentModel.PropertyDescriptor

    If PropertyGrid1.SelectedGridItem Is Nothing Then
      Exit Sub
    End If

    ws = PropertyGrid1.SelectedGridItem

    If Not ws.PropertyDescriptor Is Nothing Then
      PropertyDescriptor = ws.PropertyDescriptor
      Select Case PropertyDescriptor.Name
        Case "PdfMDITemplate", "PdfDBITemplate"
          ToolStripButton_Ptndetail.Enabled = True
        Case Else
          ToolStripButton_Ptndetail.Enabled = False
      End Select
    End If
  End Sub
#End Region

End Class
