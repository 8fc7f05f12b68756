Option Strict Off

Imports Microsoft.Office.Interop.Excel


''' <summary>
''' XMLの生成と読込
''' </summary>
Public Class XMLMake
  Implements IDisposable
  ''' <summary>
  ''' Holds the application object passed to the constructor. The read methods use it to reach open
  ''' documents and the current multi document, to look up message strings for MsgBox, and to get
  ''' the ViewParamInit defaults. Of the build methods, only ViewParameterXmlMake uses it, to ask
  ''' ExcelApi for the running Excel mode.
  ''' </summary>
  Private AppClass As AddinDatalizerClass                 'アプリケーションクラス
  ''' <summary>
  ''' One XmlDocument serves every build method of this instance. Each build method appends its
  ''' own root element to it, and most also add a declaration. An XmlDocument accepts only one
  ''' root and one declaration, so a second build call on the same instance throws. Use a new
  ''' XMLMake for each XML string you build.
  ''' </summary>
  Private xmlDoc As System.Xml.XmlDocument                'XMLドキュメント
  ''' <summary>
  ''' This one parser is re-created from new text by every read method. After a read it therefore
  ''' holds that method's input. After MasterPatternXmlReadList it holds only the last item
  ''' element.
  ''' </summary>
  Private Parser As XMLParser                             'XMLパーサー
  ''' <summary>
  ''' Holds the outcome of the last read call: empty after a read that finished, ReadError1 after an
  ''' exception, and ReadError3 when MultiMdiXmRead finds too many documents. Each read method
  ''' except GetViewParameterData clears it on entry, so it never carries a code over from an
  ''' earlier call. The build methods never touch it.
  ''' </summary>
  Private xmRtnErrCod As String = ""                      'リターンエラーコード
  ''' <summary>
  ''' コンストラクタ
  ''' </summary>
  Public Sub New(ByVal app As AddinDatalizerClass)
    ' Only stores references and creates the two shared objects. Nothing is parsed or built until
    ' a method is called, and every later call on this instance works on the same document and
    ' parser.
    AppClass = app
    xmlDoc = New System.Xml.XmlDocument                   'ドキュメントの作成
    Parser = New XMLParser                                'XMLパーサーの作成
  End Sub
  ''' <summary>
  ''' リターンエラーコード
  ''' </summary>
  Public Property RtnErrCod() As String
    Get
      ' Callers read this after a read method to tell a completed read from a failed one.
      ' GetViewParameterData never writes it, so after that call it still holds whatever the
      ' previous read left.
      Return xmRtnErrCod
    End Get
    Set(ByVal Value As String)
      ' A value set here lasts only until the next read method other than GetViewParameterData,
      ' which clears it before parsing.
      xmRtnErrCod = Value
    End Set
  End Property
  ''' <summary>
  ''' マルチ保存用ＸＭＬの生成
  ''' </summary>
  Public Function MultiMdiXmlMake(ByVal Data As CommonTypeDef.MultiInfo, ByVal LinkData As String) As String
    ' Builds the drsumWeb document for a combined file. Sections are written in this order:
    ' common, fileList, searchLink, joinFieldList, postCalc, layoutPage, dsi. Every string field
    ' that is tested with .Length must be non-Nothing, or the call throws
    ' NullReferenceException. Elements are created even for empty values, so MultiMdiXmRead
    ' always finds them; only their text is left out.
    Dim ele1 As System.Xml.XmlElement
    Dim ele2 As System.Xml.XmlElement
    Dim ele3 As System.Xml.XmlElement
    Dim txt As System.Xml.XmlText                         'テキストノード
    Dim i As Integer
    Dim attribute As System.Xml.XmlAttribute
    Dim ListItem As CommonTypeDef.MultiFileListInfo
    Dim ListJf As CommonTypeDef.JoinFieldInfo
    Dim SearchLink As CommonTypeDef.MultiSearchLinkInfo
    Dim k As Integer
    Dim param As CommonTypeDef.ParamInfo
    Dim ListCC As CommonTypeDef.PostCalcInfo
    Dim ele As System.Xml.XmlElement
    Dim xmlDec As System.Xml.XmlDeclaration               'XMLドキュメントの宣言部
    Dim sw As System.IO.StringWriter                      'ライター
    Dim xw As System.Xml.XmlTextWriter                    'XMLライター

    ' The declaration goes in before the root element. XmlDocument accepts a declaration only as
    ' its first node, so appending the root first and the declaration after would fail.
    xmlDec = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
    xmlDoc.AppendChild(xmlDec)                            'XMLドキュメントの宣言部

    ' drsumWeb is the single root. Each section below is appended to it in the order the blocks
    ' appear, so reordering the blocks reorders the output. The readers locate sections by name,
    ' not by position.
    ele = xmlDoc.CreateElement("drsumWeb")
    xmlDoc.AppendChild(ele)

    ele1 = xmlDoc.CreateElement("common")
    ele.AppendChild(ele1)

    ele2 = xmlDoc.CreateElement("actionType")
    ele1.AppendChild(ele2)
    ' The element is created whether or not the value is empty, and the text node is added only
    ' when there is text. An empty ActionType therefore serializes as an empty element, not as a
    ' missing one.
    If Data.ActionType.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.ActionType)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("exceptionType")
    ele1.AppendChild(ele2)
    If Data.ExceptionType.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.ExceptionType)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("title")
    ele1.AppendChild(ele2)
    If Data.Title.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.Title)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("group")
    ele1.AppendChild(ele2)
    If Data.Group.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.Group)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("modifiedUser")
    ele1.AppendChild(ele2)
    If Data.ModifiedUser.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.ModifiedUser)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("modifiedTimestamp")
    ele1.AppendChild(ele2)
    ' The MultiInfo property is named ModefiedTimeStamp, while the element written is
    ' modifiedTimestamp. MultiMdiXmRead looks up modifiedTimestamp and puts the value back into
    ' ModefiedTimeStamp, so the element name and the read lookup must change together.
    If Data.ModefiedTimeStamp.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.ModefiedTimeStamp)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("modifiedSystem")
    ele1.AppendChild(ele2)
    ' modifiedSystem is always written as fx with calc set to 1, whatever Data holds.
    ' MultiMdiXmRead does not load it back.
    attribute = xmlDoc.CreateAttribute("calc")
    attribute.Value = "1"
    ele2.Attributes.Append(attribute)
    txt = xmlDoc.CreateTextNode("fx")
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("version")
    ele1.AppendChild(ele2)
    If Data.Version.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.Version)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("public")
    ele1.AppendChild(ele2)
    ' FileListPublic is written as the element named public. MultiMdiXmRead reads public back into
    ' FileListPublic, so the property name and the element name differ on purpose on both sides.
    If Data.FileListPublic.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.FileListPublic)
      ele2.AppendChild(txt)
    End If

    ' An empty FileList still produces an empty fileList element. MultiMdiXmRead then clears its
    ' FileList and adds nothing, and fileCount stays 0, so the document-count check is skipped.
    ele1 = xmlDoc.CreateElement("fileList")
    ele.AppendChild(ele1)
    For i = 0 To Data.FileList.Count - 1
      ' Each item carries the file name as its text and the rest as attributes. MultiMdiXmRead
      ' takes the name from InnerText and the attributes by name, so attribute order here does
      ' not matter.
      ListItem = CType(Data.FileList(i), CommonTypeDef.MultiFileListInfo)
      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("id")
      ' Attribute values are taken as they are. The XML writer escapes characters such as
      ' ampersand, angle brackets and quotes on output, so values need no escaping here.
      attribute.Value = ListItem.FileId
      ele2.Attributes.Append(attribute)

      ' MultiMdiXmRead matches this exact attribute name, spelling included, so change both
      ' sides together.
      attribute = xmlDoc.CreateAttribute("modefiedTimeStamp")
      attribute.Value = ListItem.ModefiedTimeStamp
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("timestamp")
      attribute.Value = ListItem.TimeStamp
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("sheetName")
      attribute.Value = ListItem.SheetName
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("dispCells")
      attribute.Value = ListItem.DispCells
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("execute")
      attribute.Value = ListItem.Execute
      ele2.Attributes.Append(attribute)

      ' The file name is the only child of the item, as a text node after the attributes.
      ' MultiMdiXmRead reads it through InnerText and also compares it, ignoring case, against the
      ' file ids of open documents and earlier names in the list.
      txt = xmlDoc.CreateTextNode(ListItem.FileName)
      ele2.AppendChild(txt)
    Next i

    ele1 = xmlDoc.CreateElement("searchLink")
    ele.AppendChild(ele1)
    For i = 0 To Data.SearchLink.Count - 1
      ' No data attribute is written here, so a SearchLink.DataPattern read back from this XML
      ' is always empty.
      SearchLink = CType(Data.SearchLink(i), CommonTypeDef.MultiSearchLinkInfo)
      ' Items are written in list order, and MultiMdiXmRead appends them in document order, so the
      ' SearchLink list comes back in the same order.
      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("fileId")
      attribute.Value = SearchLink.FileId
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("hidden")
      attribute.Value = SearchLink.Hidden
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("id")
      attribute.Value = SearchLink.Id
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("linkId")
      attribute.Value = SearchLink.LinkId
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("searchId")
      attribute.Value = SearchLink.SearchId
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("title")
      attribute.Value = SearchLink.Title
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("itemId")
      attribute.Value = SearchLink.ItemId
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("searchNumber")
      attribute.Value = SearchLink.SearchNumber
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("comment")
      attribute.Value = SearchLink.Comment
      ele2.Attributes.Append(attribute)
    Next i

    ' Each join field becomes one joinField element. Its five scalar properties are attributes,
    ' and its title, comment, source field and format are child elements. Both MultiMdiXmRead and
    ' MultiMdiXmReadJoinCalc read this layout.
    ele1 = xmlDoc.CreateElement("joinFieldList")
    ele.AppendChild(ele1)
    For i = 0 To Data.JoinField.Count - 1
      ListJf = CType(Data.JoinField(i), CommonTypeDef.JoinFieldInfo)
      ele2 = xmlDoc.CreateElement("joinField")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("bgcolor")
      attribute.Value = ListJf.BgColor
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("enabled")
      attribute.Value = ListJf.Enabled
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("id")
      attribute.Value = ListJf.Id
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("sumtype")
      attribute.Value = ListJf.Sumtype
      ele2.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("type")
      attribute.Value = ListJf.FieldType
      ele2.Attributes.Append(attribute)

      ' title, comment, srcField and format are child elements that the readers pick out by
      ' element name. Their order is free, but the names must match the readers.
      ele3 = xmlDoc.CreateElement("title")
      ele2.AppendChild(ele3)
      If ListJf.Title.Length <> 0 Then
        txt = xmlDoc.CreateTextNode(ListJf.Title)
        ele3.AppendChild(txt)
      End If

      ele3 = xmlDoc.CreateElement("comment")
      ele2.AppendChild(ele3)
      If ListJf.Comment.Length <> 0 Then
        txt = xmlDoc.CreateTextNode(ListJf.Comment)
        ele3.AppendChild(txt)
      End If

      ' srcField carries four attributes and has the source field name as text. The readers pick
      ' these attributes by name, and the names sumtype and type here map to SrcSumtype and
      ' SrcFieldType, not to the entry-level Sumtype and FieldType.
      ele3 = xmlDoc.CreateElement("srcField")
      ele2.AppendChild(ele3)
      attribute = xmlDoc.CreateAttribute("external")
      attribute.Value = ListJf.SrcExternal
      ele3.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("srcTitle")
      attribute.Value = ListJf.SrcTitle
      ele3.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("sumtype")
      attribute.Value = ListJf.SrcSumtype
      ele3.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("type")
      attribute.Value = ListJf.SrcFieldType
      ele3.Attributes.Append(attribute)
      If ListJf.SrcField.Length <> 0 Then
        txt = xmlDoc.CreateTextNode(ListJf.SrcField)
        ele3.AppendChild(txt)
      End If

      ' This builder writes no defaultFormat child, so JoinField entries read back from this XML
      ' have an empty DefaultFormat. Only MultiMdiXmReadJoinCalc looks for a defaultFormat
      ' element.
      ele3 = xmlDoc.CreateElement("format")
      ele2.AppendChild(ele3)
      If ListJf.Format.Length <> 0 Then
        txt = xmlDoc.CreateTextNode(ListJf.Format)
        ele3.AppendChild(txt)
      End If
    Next i

    ' Each PostCalc entry becomes one item element holding an id attribute, one calc child and
    ' zero or more param children.
    ele1 = xmlDoc.CreateElement("postCalc")
    ele.AppendChild(ele1)
    For i = 0 To Data.PostCalc.Count - 1
      ListCC = CType(Data.PostCalc(i), CommonTypeDef.PostCalcInfo)
      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      ' id must stay the first attribute of each postCalc item. MultiMdiXmRead and
      ' MultiMdiXmReadJoinCalc both take Attributes.Item(0) as the id without checking its name.
      attribute = xmlDoc.CreateAttribute("id")
      attribute.Value = ListCC.Id
      ele2.Attributes.Append(attribute)

      ' calc is created before any param children. Both readers match children by name, so this
      ' order does not matter to them; only the id-first attribute rule does.
      ele3 = xmlDoc.CreateElement("calc")
      ele2.AppendChild(ele3)
      If ListCC.Calc.Length <> 0 Then
        txt = xmlDoc.CreateTextNode(ListCC.Calc)
        ele3.AppendChild(txt)
      End If

      ' Each ParamInfo becomes one param element under the item, in list order. ParamId is the
      ' text, and Id and ScriptName are attributes. An entry with an empty Param list writes only
      ' its calc child.
      For k = 0 To ListCC.Param.Count - 1
        param = CType(ListCC.Param(k), CommonTypeDef.ParamInfo)
        ele3 = xmlDoc.CreateElement("param")
        ele2.AppendChild(ele3)

        attribute = xmlDoc.CreateAttribute("id")
        attribute.Value = param.Id
        ele3.Attributes.Append(attribute)

        attribute = xmlDoc.CreateAttribute("scriptName")
        attribute.Value = param.ScriptName
        ele3.Attributes.Append(attribute)

        If param.ParamId.Length <> 0 Then
          txt = xmlDoc.CreateTextNode(param.ParamId)
          ele3.AppendChild(txt)
        End If
      Next k
    Next i

    ' layoutPage holds a single layoutPageFile element. MultiMdiXmRead does not read layoutPage
    ' back, so this value is written only.
    ele1 = xmlDoc.CreateElement("layoutPage")
    ele.AppendChild(ele1)
    ele2 = xmlDoc.CreateElement("layoutPageFile")
    ele1.AppendChild(ele2)
    If Data.layoutPageFile.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.layoutPageFile)
      ele2.AppendChild(txt)
    End If

    ' dsi holds the file identity and start-up options. On reading, dsiFilename and dsiFileId only
    ' fill empty fields of the target. dsiFreezepanes and dsiAutorun replace the target's values
    ' only when the XML text is non-empty.
    ele1 = xmlDoc.CreateElement("dsi")
    ele.AppendChild(ele1)

    ele2 = xmlDoc.CreateElement("dsiFilename")
    ele1.AppendChild(ele2)
    If Data.FileName.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.FileName)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("dsiFileId")
    ele1.AppendChild(ele2)
    If Data.FileId.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.FileId)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("dsiFreezepanes")
    ele1.AppendChild(ele2)
    If Data.FreezePanes.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.FreezePanes)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("dsiAutorun")
    ele1.AppendChild(ele2)
    If Data.AutoRun.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(Data.AutoRun)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("shortCutInfo")
    ele1.AppendChild(ele2)
    ' shortCutInfo gets LinkData only when AutoRun is non-empty. Otherwise the element is
    ' written empty, and MultiMdiXmRead then sets LinkFileJobStatus to an empty string.
    If Data.AutoRun.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(LinkData)
      ele2.AppendChild(txt)
    End If

    ' The document goes through an XmlTextWriter into a StringWriter with the writer's default
    ' settings, so no indentation is set. Whatever the shared document holds at this point is
    ' written out, which is why each instance should build only one document.
    sw = New System.IO.StringWriter
    xw = New System.Xml.XmlTextWriter(sw)
    xmlDoc.WriteTo(xw)
    ' The caller receives the XML as a string. This method does not write it to a file or anywhere
    ' else.
    Return sw.GetStringBuilder().ToString()
  End Function
  ''' <summary>
  ''' マルチ情報の読込
  ''' </summary>
  Public Function MultiMdiXmRead(ByVal Data As String, ByVal mt As CommonTypeDef.MultiInfo) As CommonTypeDef.MultiInfo
    ' Loads a multi XML into mt and returns it. FileName and FileId are taken from the XML only
    ' when mt's own values are empty. Every scalar read after them is overwritten, with empty
    ' text when the element is missing. An empty Data returns mt untouched and leaves RtnErrCod
    ' empty.
    xmRtnErrCod = ""
    Dim i As Integer, j As Integer
    Dim work As String, fileCount As Integer
    Dim ele As System.Xml.XmlNode = Nothing
    Dim ListNode As System.Xml.XmlNodeList = Nothing
    Dim ListItem As CommonTypeDef.MultiFileListInfo
    Dim ListJf As CommonTypeDef.JoinFieldInfo
    Dim SearchLink As CommonTypeDef.MultiSearchLinkInfo
    Dim k As Integer
    Dim ListNode2 As System.Xml.XmlNodeList = Nothing
    Dim param As CommonTypeDef.ParamInfo
    Dim work2 As String
    Dim ListCC As CommonTypeDef.PostCalcInfo
    Dim Doc As Document
    Dim isMulti As Boolean

    '既存のオブジェクトをコピー
    MultiMdiXmRead = mt

    ' Data must not be Nothing. Its Length is read before the Try, so a Nothing Data throws to the
    ' caller instead of ending as ReadError1.
    If Data.Length <> 0 Then
      isMulti = False
      Dim FileName As String = ""
      ' Parser.create replaces whatever the shared parser held. Nodes taken from an earlier read
      ' on this instance belong to the old content and should not be mixed with lookups made after
      ' this call.
      Parser.create(Data)
      Try
        'ファイル名の取得
        If MultiMdiXmRead.FileName.Length = 0 Then
          work = Parser.getCDataEx("dsiFilename", "")
          If work.Length <> 0 Then MultiMdiXmRead.FileName = work
        End If
        If MultiMdiXmRead.FileId.Length = 0 Then
          work = Parser.getCDataEx("dsiFileId", "")
          If work.Length <> 0 Then MultiMdiXmRead.FileId = work
        End If

        'ウィンドウ固定
        work = Parser.getCDataEx("dsiFreezepanes", "")
        ' FreezePanes and AutoRun keep mt's values when their XML text is empty. This differs from
        ' the fields read after shortCutInfo, which are replaced even with an empty string.
        If work.Length <> 0 Then MultiMdiXmRead.FreezePanes = work
        'ショートカットからの連動実行モード
        work = Parser.getCDataEx("dsiAutorun", "")
        If work.Length <> 0 Then MultiMdiXmRead.AutoRun = work
        'ショートカットＸＭＬ　保存　20110525
        work = Parser.getCDataEx("shortCutInfo", "")
        ' LinkFileJobStatus on the current multi document is overwritten on every read, with an
        ' empty string when shortCutInfo is missing or empty.
        AppClass.cMDoc.LinkFileJobStatus = work

        'タイトルの読込
        work = Parser.getCDataEx("title", "")
        ' The lookups are by element name alone. In XML from MultiMdiXmlMake the common title
        ' comes first in the document, ahead of the title children of joinField entries.
        MultiMdiXmRead.Title = work
        'グループの読込
        work = Parser.getCDataEx("group", "")
        MultiMdiXmRead.Group = work
        'アクションの読込
        work = Parser.getCDataEx("action", "")
        ' action is read although MultiMdiXmlMake writes no action element. After a round trip
        ' through the builder, Action is therefore empty.
        MultiMdiXmRead.Action = work
        'アクションタイプの読込
        work = Parser.getCDataEx("actionType", "")
        MultiMdiXmRead.ActionType = work
        'ユーザIDの読込
        work = Parser.getCDataEx("modifiedUser", "")
        MultiMdiXmRead.ModifiedUser = work
        '時刻の読込
        work = Parser.getCDataEx("modifiedTimestamp", "")
        MultiMdiXmRead.ModefiedTimeStamp = work
        '公開レベルの読込
        work = Parser.getCDataEx("public", "")
        MultiMdiXmRead.FileListPublic = work
        'バージョンの読込
        work = Parser.getCDataEx("version", "")
        MultiMdiXmRead.Version = work
        'エラー処理区分の読込
        work = Parser.getCDataEx("exceptionType", "")
        MultiMdiXmRead.ExceptionType = work
        'ファイルリストの読込
        MultiMdiXmRead.FileList.Clear()
        ele = Parser.getCDataNode("fileList")
        If ele IsNot Nothing Then
          ' fileCount counts only the entries that would open a new document. The checks below
          ' skip names that are already open and names repeated earlier in this list. The count
          ' is used only for the MaxDocCount check at the end.
          fileCount = 0
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            ' InnerText gives the file name, because MultiMdiXmlMake writes the name as the item's
            ' only text and everything else as attributes.
            work = ListNode.Item(i).InnerText
            ' The same ListItem variable serves every entry, so each field is reset before the
            ' attributes fill it. Execute defaults to 1 when the attribute is missing.
            ListItem.FileName = work
            ListItem.FilePath = "" : ListItem.FileFullPath = ""

            ' kb becomes True when the name is already open or appeared earlier in this list. That
            ' only keeps the entry out of fileCount. The entry is still added to FileList either
            ' way.
            Dim kb As Boolean
            kb = False

            'fileNameをリスト済みのファイルと比較する・・・開かれているファイル
            For j = 0 To AppClass.GetDocumentCount - 1
              Doc = AppClass.GetDocument(j)
              If ListItem.FileName.ToLower.Equals(Doc.GetFileId.ToLower) Then
                kb = True
                Exit For
              End If
            Next j
            'fileNameをリスト済みのファイルと比較する・・・今まで読んできたファイル
            For j = 0 To i - 1
              work = ListNode.Item(j).InnerText
              If ListItem.FileName.ToLower.Equals(work.ToLower) Then
                kb = True
                Exit For
              End If
            Next j

            'リストする
            If kb = False Then fileCount = fileCount + 1
            ' ele still points at the fileList node from the lookup above. It is moved to the
            ' current item so that the attribute loop reads this entry's attributes.
            ele = ListNode.Item(i)
            ListItem.FileId = ""
            ListItem.ModefiedTimeStamp = ""
            ListItem.TimeStamp = ""
            ListItem.SheetName = ""
            ListItem.DispCells = ""
            ' SearchData is reset here, but no attribute fills it, so every FileList entry read by
            ' this method has an empty SearchData.
            ListItem.SearchData = "" : ListItem.Execute = "1"
            ' Each attribute is matched by its name, and unknown names are skipped. The attribute
            ' order written by MultiMdiXmlMake therefore does not matter here.
            For j = 0 To ele.Attributes.Count - 1
              work = ele.Attributes.Item(j).Value
              work2 = ele.Attributes.Item(j).Name
              If work2 = "id" Then
                ListItem.FileId = work
              ElseIf work2 = "modefiedTimeStamp" Then
                ListItem.ModefiedTimeStamp = work
              ElseIf work2 = "timestamp" Then
                ListItem.TimeStamp = work
              ElseIf work2 = "sheetName" Then
                ListItem.SheetName = work
              ElseIf work2 = "dispCells" Then
                ListItem.DispCells = work
              ElseIf work2 = "execute" Then
                ListItem.Execute = work
              End If
            Next j
            MultiMdiXmRead.FileList.Add(ListItem)
          Next i
        End If
        'サーチリンクの読込
        MultiMdiXmRead.SearchLink.Clear()
        ele = Parser.getCDataNode("searchLink")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            ' ele is moved from the searchLink node to the current item. Every child of searchLink
            ' is treated as an entry, whatever its element name.
            ele = ListNode.Item(i)
            ' Every field is reset per entry so nothing carries over from the previous item;
            ' attributes missing from the XML stay empty.
            SearchLink.DataPattern = ""
            SearchLink.FileId = ""
            SearchLink.Hidden = ""
            SearchLink.Id = ""
            SearchLink.LinkId = ""
            SearchLink.SearchId = ""
            SearchLink.Title = ""
            SearchLink.ItemId = ""
            SearchLink.SearchNumber = ""
            SearchLink.Comment = ""
            For j = 0 To ele.Attributes.Count - 1
              work = ele.Attributes.Item(j).Value
              work2 = ele.Attributes.Item(j).Name
              If work2 = "data" Then
                SearchLink.DataPattern = work
              ElseIf work2 = "fileId" Then
                SearchLink.FileId = work
              ElseIf work2 = "hidden" Then
                SearchLink.Hidden = work
              ElseIf work2 = "id" Then
                SearchLink.Id = work
              ElseIf work2 = "linkId" Then
                SearchLink.LinkId = work
              ElseIf work2 = "searchId" Then
                SearchLink.SearchId = work
              ElseIf work2 = "title" Then
                SearchLink.Title = work
              ElseIf work2 = "itemId" Then
                SearchLink.ItemId = work
              ElseIf work2 = "searchNumber" Then
                SearchLink.SearchNumber = work
              ElseIf work2 = "comment" Then
                SearchLink.Comment = work
              End If
            Next j
            MultiMdiXmRead.SearchLink.Add(SearchLink)
          Next i
        End If
        'ジョインフィールドリストの読込
        MultiMdiXmRead.JoinField.Clear()
        ' Every child node of joinFieldList adds one JoinField entry. Element names are not
        ' checked at this level, only on the children inside each entry.
        ele = Parser.getCDataNode("joinFieldList")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            ' ele points at the join field entry only until the child loop below, which reassigns
            ' it to each child. After that loop it no longer refers to the entry.
            ele = ListNode.Item(i)
            ListJf.BgColor = ""
            ListJf.Id = ""
            ListJf.FieldType = ""
            ListJf.Enabled = ""
            ListJf.Sumtype = ""
            ListJf.Title = ""
            ListJf.Comment = ""
            ListJf.Format = "" : ListJf.DefaultFormat = ""
            ListJf.SrcField = "" : ListJf.SrcFieldType = ""
            ListJf.SrcExternal = "" : ListJf.SrcTitle = ""
            ListJf.SrcSumtype = ""
            ' sumtype and type on the entry itself go to Sumtype and FieldType. The same names on
            ' the srcField child go to SrcSumtype and SrcFieldType in the Select below.
            For j = 0 To ele.Attributes.Count - 1
              work = ele.Attributes.Item(j).Value
              work2 = ele.Attributes.Item(j).Name
              If work2 = "bgcolor" Then
                ListJf.BgColor = work
              ElseIf work2 = "enabled" Then
                ListJf.Enabled = work
              ElseIf work2 = "id" Then
                ListJf.Id = work
              ElseIf work2 = "sumtype" Then
                ListJf.Sumtype = work
              ElseIf work2 = "type" Then
                ListJf.FieldType = work
              End If
            Next j
            ' Child elements are matched by name, so their order does not matter and unknown
            ' children are skipped. defaultFormat is not read here; MultiMdiXmReadJoinCalc reads
            ' it.
            ListNode2 = ele.ChildNodes
            For j = 0 To ListNode2.Count - 1
              ele = ListNode2.Item(j)
              Select Case ele.Name
                Case "srcField"
                  work = ele.InnerText
                  ListJf.SrcField = work
                  For k = 0 To ele.Attributes.Count - 1
                    work = ele.Attributes.Item(k).Value
                    work2 = ele.Attributes.Item(k).Name
                    If work2 = "type" Then
                      ListJf.SrcFieldType = work
                    ElseIf work2 = "external" Then
                      ListJf.SrcExternal = work
                    ElseIf work2 = "srcTitle" Then
                      ListJf.SrcTitle = work
                    ElseIf work2 = "sumtype" Then
                      ListJf.SrcSumtype = work
                    End If
                  Next k
                Case "title"
                  work = ele.InnerText
                  ListJf.Title = work
                Case "comment"
                  work = ele.InnerText
                  ListJf.Comment = work
                Case "format"
                  work = ele.InnerText
                  ListJf.Format = work
              End Select
            Next j
            MultiMdiXmRead.JoinField.Add(ListJf)
          Next i
        End If
        'ポスト計算の読込
        MultiMdiXmRead.PostCalc.Clear()
        ' Each child of postCalc is taken as one PostCalc entry. As with fileList, the list was
        ' cleared first, so a missing postCalc element gives an empty list.
        ele = Parser.getCDataNode("postCalc")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            ele = ListNode.Item(i)
            ' Ptn is reset but never read from the XML, so it is empty in every PostCalc entry
            ' this method loads.
            ListCC.Id = "" : ListCC.Ptn = "" : ListCC.Calc = ""
            ' A fresh ArrayList is created for each entry, so the param lists of different
            ' PostCalc entries are separate objects.
            ListCC.Param = New ArrayList : ListCC.Param.Clear()
            ' The id is the first attribute, whatever its name. An item with no attributes
            ' throws here, and the read ends as ReadError1.
            work = ele.Attributes.Item(0).Value
            ListCC.Id = work
            ListNode2 = ele.ChildNodes
            ' calc and param children may come in any order. Each param child adds one ParamInfo
            ' in document order, and if several calc children are present, the last one wins.
            For j = 0 To ListNode2.Count - 1
              ele = ListNode2.Item(j)
              Select Case ele.Name
                Case "calc"
                  work = ele.InnerText
                  ListCC.Calc = work
                Case "param"
                  ' The three param fields are reset for each param element. A param missing id or
                  ' scriptName therefore gets an empty value instead of the previous param's
                  ' value.
                  param.ParamId = "" : param.Id = "" : param.ScriptName = ""
                  work = ele.InnerText
                  param.ParamId = work
                  For k = 0 To ele.Attributes.Count - 1
                    work = ele.Attributes.Item(k).Value
                    work2 = ele.Attributes.Item(k).Name
                    If work2 = "id" Then
                      param.Id = work
                    ElseIf work2 = "scriptName" Then
                      param.ScriptName = work
                    End If
                  Next k
                  ListCC.Param.Add(param)
              End Select
            Next j
            MultiMdiXmRead.PostCalc.Add(ListCC)
          Next i
        End If


        ' Saved is set before the document-count check. A ReadError3 return therefore still
        ' carries a fully loaded MultiInfo with Saved set. Callers must look at RtnErrCod, not
        ' at Saved, to tell whether the file may be opened.
        MultiMdiXmRead.Saved = True
        If isMulti = True Then
          xmRtnErrCod = "ReadError2"
          MsgBox("'" & FileName & "' " & AppClass.cSub.GetDrsumString("MSG_066"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
          Exit Try
        End If
        ' The count check runs only when at least one listed file is neither open nor repeated.
        ' Opening only files that are already open never triggers ReadError3.
        If fileCount <> 0 Then
          'ドキュメント数のチェック
          If AppClass.cNowDoc.GetJigenSuu(0) < 1 Then fileCount = fileCount - 1
          ' The test is strictly greater than, so a total that exactly equals MaxDocCount is
          ' accepted.
          If AppClass.GetDocumentCount + fileCount > cClientSettings.Instance.MaxDocCount Then
            xmRtnErrCod = "ReadError3"
            ' The message is the text for MSG_129, then the limit number, then the text for
            ' MSG_130. RtnErrCod is already ReadError3 before the box is shown.
            MsgBox(AppClass.cSub.GetDrsumString("MSG_129") & cClientSettings.Instance.MaxDocCount & AppClass.cSub.GetDrsumString("MSG_130"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
            Exit Try
          End If
        End If
      Catch ex As Exception
        ' Any exception in parsing or conversion lands here. Fields loaded before the failure
        ' keep their new values.
        xmRtnErrCod = "ReadError1"
        MsgBox(AppClass.cSub.GetDrsumString("MSG_237"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
      End Try
    End If
  End Function
  ''' <summary>
  ''' ポスト計算、結合項目の読込
  ''' </summary>
  Public Function MultiMdiXmReadJoinCalc(ByVal Id As Integer, ByVal Data As String, ByVal mt As CommonTypeDef.MultiInfo) As CommonTypeDef.MultiInfo
    ' Id 1 reloads only JoinField, from every joinField element. Any other Id reloads only
    ' PostCalc, from every item element. The list that is not selected is left as it was in mt.
    ' Saved is set only when the read finishes without an exception.
    xmRtnErrCod = ""
    Dim i As Integer, j As Integer
    Dim work As String
    Dim ele As System.Xml.XmlNode = Nothing
    Dim ListNode As System.Xml.XmlNodeList = Nothing
    Dim ListJf As CommonTypeDef.JoinFieldInfo
    Dim k As Integer
    Dim ListNode2 As System.Xml.XmlNodeList = Nothing
    Dim param As CommonTypeDef.ParamInfo
    Dim work2 As String
    Dim ListCC As CommonTypeDef.PostCalcInfo

    '既存のオブジェクトをコピー
    MultiMdiXmReadJoinCalc = mt

    ' As in MultiMdiXmRead, Data must not be Nothing, because its Length is read before the Try.
    If Data.Length <> 0 Then
      ' Unlike MultiMdiXmRead, entries are found by element name through getCDataNodeList, not
      ' under a joinFieldList or postCalc parent. No wrapper element is checked.
      Parser.create(Data)
      Try
        If Id = 1 Then  'ジョインフィールドの読込
          ' JoinField is cleared before the lookup. If no joinField element is found, the list
          ' stays empty and Saved is still set.
          MultiMdiXmReadJoinCalc.JoinField.Clear()
          ListNode = Parser.getCDataNodeList("joinField")
          For i = 0 To ListNode.Count - 1
            ele = ListNode.Item(i)
            ListJf.BgColor = ""
            ListJf.Id = ""
            ListJf.FieldType = ""
            ListJf.Enabled = ""
            ListJf.Sumtype = ""
            ListJf.Title = ""
            ListJf.Comment = ""
            ListJf.Format = "" : ListJf.DefaultFormat = ""
            ListJf.SrcField = "" : ListJf.SrcFieldType = ""
            ListJf.SrcExternal = "" : ListJf.SrcTitle = ""
            ListJf.SrcSumtype = ""
            For j = 0 To ele.Attributes.Count - 1
              work = ele.Attributes.Item(j).Value
              work2 = ele.Attributes.Item(j).Name
              If work2 = "bgcolor" Then
                ListJf.BgColor = work
              ElseIf work2 = "enabled" Then
                ListJf.Enabled = work
              ElseIf work2 = "id" Then
                ListJf.Id = work
              ElseIf work2 = "sumtype" Then
                ListJf.Sumtype = work
              ElseIf work2 = "type" Then
                ListJf.FieldType = work
              End If
            Next j
            ' ele is reassigned to each child in the loop below. The attributes of the entry
            ' itself must be read before this point, as they are above.
            ListNode2 = ele.ChildNodes
            For j = 0 To ListNode2.Count - 1
              ele = ListNode2.Item(j)
              Select Case ele.Name
                Case "srcField"
                  work = ele.InnerText
                  ListJf.SrcField = work
                  For k = 0 To ele.Attributes.Count - 1
                    work = ele.Attributes.Item(k).Value
                    work2 = ele.Attributes.Item(k).Name
                    If work2 = "type" Then
                      ListJf.SrcFieldType = work
                    ElseIf work2 = "external" Then
                      ListJf.SrcExternal = work
                    ElseIf work2 = "srcTitle" Then
                      ListJf.SrcTitle = work
                    ElseIf work2 = "sumtype" Then
                      ListJf.SrcSumtype = work
                    End If
                  Next k
                Case "title"
                  work = ele.InnerText
                  ListJf.Title = work
                Case "comment"
                  work = ele.InnerText
                  ListJf.Comment = work
                Case "format"
                  work = ele.InnerText
                  ListJf.Format = work
                ' Unlike MultiMdiXmRead, this path also reads defaultFormat.
                Case "defaultFormat"
                  work = ele.InnerText
                  ListJf.DefaultFormat = work
              End Select
            Next j
            MultiMdiXmReadJoinCalc.JoinField.Add(ListJf)
          Next i
        Else            'ポスト計算の読込
          ' PostCalc is cleared before any item is read. A failure part-way through leaves only
          ' the entries added before it.
          MultiMdiXmReadJoinCalc.PostCalc.Clear()
          ' Every item element becomes a PostCalc entry, and its first attribute is the id
          ' whatever its name.
          ListNode = Parser.getCDataNodeList("item")
          For i = 0 To ListNode.Count - 1
            ele = ListNode.Item(i)
            ListCC.Id = "" : ListCC.Ptn = "" : ListCC.Calc = ""
            ListCC.Param = New ArrayList : ListCC.Param.Clear()
            ' An item with no attributes throws here and the read ends as ReadError1. Entries
            ' added before it stay in PostCalc.
            work = ele.Attributes.Item(0).Value
            ListCC.Id = work
            ListNode2 = ele.ChildNodes
            For j = 0 To ListNode2.Count - 1
              ele = ListNode2.Item(j)
              Select Case ele.Name
                Case "calc"
                  work = ele.InnerText
                  ListCC.Calc = work
                Case "param"
                  param.ParamId = "" : param.Id = "" : param.ScriptName = ""
                  work = ele.InnerText
                  param.ParamId = work
                  For k = 0 To ele.Attributes.Count - 1
                    work = ele.Attributes.Item(k).Value
                    work2 = ele.Attributes.Item(k).Name
                    If work2 = "id" Then
                      param.Id = work
                    ElseIf work2 = "scriptName" Then
                      param.ScriptName = work
                    End If
                  Next k
                  ListCC.Param.Add(param)
              End Select
            Next j
            MultiMdiXmReadJoinCalc.PostCalc.Add(ListCC)
          Next i
        End If
        MultiMdiXmReadJoinCalc.Saved = True
      Catch ex As Exception
        xmRtnErrCod = "ReadError1"
        MsgBox(AppClass.cSub.GetDrsumString("MSG_237"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
      End Try
    End If
  End Function
  ''' <summary>
  ''' 外部マスターパターン保存用ＸＭＬの生成
  ''' </summary>
  Public Function MasterPatternXmlMake(ByVal Data As CommonTypeDef.ExtMasterPatternInfo) As String
    ' Builds an external/item document with no XML declaration. SelectItems entries and
    ' WhereItems are comma-separated strings whose parts map to attributes by position. Missing
    ' trailing parts become empty attributes.
    Dim ele As System.Xml.XmlElement
    Dim Ele1 As System.Xml.XmlElement
    Dim ele2 As System.Xml.XmlElement
    Dim ele3 As System.Xml.XmlElement
    Dim txt As System.Xml.XmlText                         'テキストノード
    Dim str As String()
    Dim i As Integer
    Dim attribute As System.Xml.XmlAttribute
    Dim sw As System.IO.StringWriter                      'ライター
    Dim xw As System.Xml.XmlTextWriter                    'XMLライター

    ' external is the root, and no declaration is added. This is the only builder in this class
    ' that leaves the shared document without an XmlDeclaration.
    ele = xmlDoc.CreateElement("external")
    xmlDoc.AppendChild(ele)

    ' Each call writes exactly one item. MasterPatternXmlReadList reads XML that holds several
    ' item elements and splits it item by item.
    Ele1 = xmlDoc.CreateElement("item")
    ele.AppendChild(Ele1)
    attribute = xmlDoc.CreateAttribute("id")
    attribute.Value = Data.Id
    Ele1.Attributes.Append(attribute)
    ' The title goes out under the attribute name titel. Both read methods accept titel as well as
    ' title, so either name loads into Title.
    attribute = xmlDoc.CreateAttribute("titel")
    attribute.Value = Data.Title
    Ele1.Attributes.Append(attribute)

    ele2 = xmlDoc.CreateElement("server")
    Ele1.AppendChild(ele2)
    ' The server type is written under the attribute name tyep. The readers take the first
    ' attribute of server whatever its name, so this name is never checked on reading. It must
    ' stay the only attribute of server.
    attribute = xmlDoc.CreateAttribute("tyep")
    attribute.Value = Data.ServerType
    ele2.Attributes.Append(attribute)
    ' Unlike MultiMdiXmlMake, the text nodes in this method are added without a length check, so
    ' an empty value still gets a text node.
    txt = xmlDoc.CreateTextNode(Data.ServerName)
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("databaseName")
    Ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(Data.DataBaseName)
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("tableName")
    Ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(Data.TableName)
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("where")
    Ele1.AppendChild(ele2)
    ' SearchData is stored in an element named where, and both readers read where back into
    ' SearchData.
    txt = xmlDoc.CreateTextNode(Data.SearchData)
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("selectList")
    Ele1.AppendChild(ele2)
    ' keyField is the only attribute of selectList. This matters because the readers take the
    ' first attribute of selectList as TargetItem without checking its name.
    attribute = xmlDoc.CreateAttribute("keyField")
    attribute.Value = Data.TargetItem
    ele2.Attributes.Append(attribute)
    ' An empty SelectItems gives an empty selectList. The readers then return an empty SelectItems
    ' list.
    For i = 0 To Data.SelectItems.Count - 1
      ' Each entry has the form srcField,title,columnType,tableName,columnIndex. Example:
      ' CODE,Name,1 gives srcField CODE, title Name and columnType 1, with tableName and
      ' columnIndex empty. Parts beyond the fifth are dropped, and a comma inside a part shifts
      ' every later part.
      str = Split(CStr(Data.SelectItems(i)), ",")
      ele3 = xmlDoc.CreateElement("field")
      ele2.AppendChild(ele3)

      attribute = xmlDoc.CreateAttribute("srcField")
      ' str(0) always exists, because Split returns at least one element. For an empty entry that
      ' element is an empty string, and srcField is written empty.
      attribute.Value = str(0)
      ele3.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("title")
      ' The later parts are each checked against the array length. A short entry therefore writes
      ' empty attributes instead of throwing on a missing index.
      If str.Length >= 2 Then
        attribute.Value = str(1)
      Else
        attribute.Value = ""
      End If
      ele3.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("columnType")
      If str.Length >= 3 Then
        attribute.Value = str(2)
      Else
        attribute.Value = ""
      End If
      ele3.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("tableName")
      If str.Length >= 4 Then
        attribute.Value = str(3)
      Else
        attribute.Value = ""
      End If
      ele3.Attributes.Append(attribute)

      attribute = xmlDoc.CreateAttribute("columnIndex")
      If str.Length >= 5 Then
        attribute.Value = str(4)
      Else
        attribute.Value = ""
      End If
      ele3.Attributes.Append(attribute)
    Next i

    ele2 = xmlDoc.CreateElement("whereField")
    Ele1.AppendChild(ele2)

    ' WhereItems has no title part: srcField,columnType,tableName,columnIndex. Only one where
    ' field is written. Split of an empty WhereItems gives one empty part, so srcField is still
    ' written, empty.
    str = Split(Data.WhereItems, ",")
    ele3 = xmlDoc.CreateElement("field")
    ele2.AppendChild(ele3)

    attribute = xmlDoc.CreateAttribute("srcField")
    ' The where field uses positions 0 to 3 for srcField, columnType, tableName and columnIndex.
    ' The readers join them back in that order.
    attribute.Value = str(0)
    ele3.Attributes.Append(attribute)

    attribute = xmlDoc.CreateAttribute("columnType")
    If str.Length >= 2 Then
      attribute.Value = str(1)
    Else
      attribute.Value = ""
    End If
    ele3.Attributes.Append(attribute)

    attribute = xmlDoc.CreateAttribute("tableName")
    If str.Length >= 3 Then
      attribute.Value = str(2)
    Else
      attribute.Value = ""
    End If
    ele3.Attributes.Append(attribute)

    attribute = xmlDoc.CreateAttribute("columnIndex")
    If str.Length >= 4 Then
      attribute.Value = str(3)
    Else
      attribute.Value = ""
    End If
    ele3.Attributes.Append(attribute)

    ' Serialized the same way as MultiMdiXmlMake, but without a declaration, so the string starts
    ' directly with the external element.
    sw = New System.IO.StringWriter
    xw = New System.Xml.XmlTextWriter(sw)
    xmlDoc.WriteTo(xw)

    Return sw.GetStringBuilder().ToString()
  End Function
  ''' <summary>
  ''' 外部マスターパターンの読込
  ''' </summary>
  Public Function MasterPatternXmlRead(ByVal Data As String) As CommonTypeDef.ExtMasterPatternInfo
    ' Returns a fully reset ExtMasterPatternInfo when Data is empty. On an exception the fields
    ' loaded so far stay in the result, and RtnErrCod becomes ReadError1.
    xmRtnErrCod = ""
    Dim i As Integer, work As String
    Dim j As Integer, work2 As String
    Dim ele As System.Xml.XmlNode
    Dim ListNode As System.Xml.XmlNodeList
    Dim Item1 As String, Item2 As String
    Dim Item3 As String, Item4 As String, Item5 As String
    Dim str As String

    ' The result gets a new SelectItems list on each call, so results from different calls never
    ' share a list.
    With MasterPatternXmlRead
      .Id = "" : .Title = "" : .ServerName = "" : .ServerType = ""
      .DataBaseName = "" : .TableName = "" : .SearchData = ""
      .TargetItem = ""
      .SelectItems = New ArrayList : .WhereItems = ""
    End With

    ' Data must not be Nothing, because its Length is read before the Try. An empty Data returns
    ' the reset result without touching the parser.
    If Data.Length <> 0 Then
      Parser.create(Data)
      Try
        ' item is optional, but server and selectList are required. Without either one, the
        ' attribute access below throws and the read ends as ReadError1.
        ele = Parser.getCDataNode("item")
        If ele IsNot Nothing Then
          ' Attributes are matched by name. id fills Id, and title or titel fills Title. If both
          ' title and titel are present, the one later in attribute order wins.
          For j = 0 To ele.Attributes.Count - 1
            work = ele.Attributes.Item(j).Value
            work2 = ele.Attributes.Item(j).Name
            If work2 = "id" Then
              MasterPatternXmlRead.Id = work
            ElseIf work2 = "title" OrElse work2 = "titel" Then
              MasterPatternXmlRead.Title = work
            End If
          Next j
        End If

        ele = Parser.getCDataNode("server")
        work = ele.InnerText
        MasterPatternXmlRead.ServerName = work
        ' The server type comes from the first attribute of server, whatever its name.
        If ele.Attributes.Count <> 0 Then
          work = ele.Attributes.Item(0).Value
          MasterPatternXmlRead.ServerType = work
        End If
        ' databaseName, tableName and where fall back to empty text when their elements are
        ' missing. None of them is required.
        work = Parser.getCDataEx("databaseName", "")
        MasterPatternXmlRead.DataBaseName = work
        work = Parser.getCDataEx("tableName", "")
        MasterPatternXmlRead.TableName = work
        work = Parser.getCDataEx("where", "")
        MasterPatternXmlRead.SearchData = work

        ' The list is already empty from the reset above. Clearing it again keeps it empty until
        ' selectList children add entries in document order.
        MasterPatternXmlRead.SelectItems.Clear()
        ele = Parser.getCDataNode("selectList")
        ' keyField is likewise taken by position, as the first attribute of selectList.
        If ele.Attributes.Count <> 0 Then
          work = ele.Attributes.Item(0).Value
          MasterPatternXmlRead.TargetItem = work
        End If
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            ele = ListNode.Item(i)
            ' The five parts are reset for each field. An attribute missing from one field gives
            ' an empty part, not the previous field's value. Example: a field with only srcField
            ' CODE and columnIndex 2 gives CODE,,,,2.
            Item1 = "" : Item2 = "" : Item3 = "" : Item4 = "" : Item5 = ""
            For j = 0 To ele.Attributes.Count - 1
              work = ele.Attributes.Item(j).Value
              work2 = ele.Attributes.Item(j).Name
              If work2 = "srcField" Then
                Item1 = work
              ElseIf work2 = "title" Then
                Item2 = work
              ElseIf work2 = "columnType" Then
                Item3 = work
              ElseIf work2 = "tableName" Then
                Item4 = work
              ElseIf work2 = "columnIndex" Then
                Item5 = work
              End If
            Next j
            ' This rebuilds the same five-part comma order that MasterPatternXmlMake splits, so
            ' select fields round-trip. Attribute order in the XML does not matter.
            str = Item1 & "," & Item2 & "," & Item3 & "," & Item4 & "," & Item5
            MasterPatternXmlRead.SelectItems.Add(str)
          Next i
        End If

        ' WhereItems stays empty when whereField is missing or has no children.
        MasterPatternXmlRead.WhereItems = ""
        ele = Parser.getCDataNode("whereField")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          i = 0
          ' Only the first whereField child is used; Exit Do ends the loop after it. The result
          ' has four parts, with no title.
          Do While i <= ListNode.Count - 1
            ele = ListNode.Item(i)
            ' Item2 is not used for the where field, because MasterPatternXmlMake writes no title
            ' on it.
            Item1 = "" : Item3 = "" : Item4 = "" : Item5 = ""
            For j = 0 To ele.Attributes.Count - 1
              work = ele.Attributes.Item(j).Value
              work2 = ele.Attributes.Item(j).Name
              If work2 = "srcField" Then
                Item1 = work
              ElseIf work2 = "columnType" Then
                Item3 = work
              ElseIf work2 = "tableName" Then
                Item4 = work
              ElseIf work2 = "columnIndex" Then
                Item5 = work
              End If
            Next j
            ' Example: srcField ID, columnType 1, no tableName and columnIndex 0 give ID,1,,0.
            ' This is the four-part form that MasterPatternXmlMake splits again.
            str = Item1 & "," & Item3 & "," & Item4 & "," & Item5
            MasterPatternXmlRead.WhereItems = str
            Exit Do
          Loop
        End If
      Catch ex As Exception
        xmRtnErrCod = "ReadError1"
        MsgBox(AppClass.cSub.GetDrsumString("MSG_238"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
      End Try
    End If
  End Function
  ''' <summary>
  ''' 外部マスターパターンの一覧読込
  ''' </summary>
  Public Function MasterPatternXmlReadList(ByVal Data As String) As ArrayList
    ' Returns one ExtMasterPatternInfo per item element. On any exception the list is cleared,
    ' so the result holds either all items or none.
    xmRtnErrCod = ""
    Dim i As Integer, work As String
    Dim j As Integer, work2 As String
    Dim k As Integer
    Dim ele As System.Xml.XmlNode
    Dim ListNode As System.Xml.XmlNodeList
    Dim ListNode2 As System.Xml.XmlNodeList
    Dim Item1 As String, Item2 As String
    Dim Item3 As String, Item4 As String, Item5 As String
    Dim str As String
    ' work4 collects one result per item. The same list is returned whether the read succeeds,
    ' fails or finds no items.
    Dim work4 As New ArrayList
    Dim MasterPatternData As CommonTypeDef.ExtMasterPatternInfo

    work4.Clear()
    If Data.Length <> 0 Then
      Parser.create(Data)
      Try
        ' Every item element found in the whole document becomes one result, in document order.
        ListNode = Parser.getCDataNodeList("item")
        For k = 0 To ListNode.Count - 1
          ' The same variable is reused for every item, so every field is reset and nothing
          ' carries over from the previous item.
          With MasterPatternData
            .Id = "" : .Title = "" : .ServerName = "" : .ServerType = ""
            .DataBaseName = "" : .TableName = "" : .SearchData = ""
            .TargetItem = ""
            .SelectItems = New ArrayList : .WhereItems = ""
          End With

          ele = ListNode.Item(k)
          If ele IsNot Nothing Then
            ' id and title, or titel, are read from the attributes of the item itself, before the
            ' parser is narrowed to this item.
            For j = 0 To ele.Attributes.Count - 1
              work = ele.Attributes.Item(j).Value
              work2 = ele.Attributes.Item(j).Name
              If work2 = "id" Then
                MasterPatternData.Id = work
              ElseIf work2 = "title" OrElse work2 = "titel" Then
                MasterPatternData.Title = work
              End If
            Next j
          End If
          ' The shared parser is re-created from this item's OuterXml, so the server, selectList
          ' and whereField lookups below see only this item. ListNode came from the earlier
          ' parse of the whole Data and keeps its nodes, so the loop still walks every item.
          ' When the loop ends, Parser holds the last item only.
          work = ele.OuterXml
          Parser.create(work)

          ' Inside the item fragment, server is required, as in MasterPatternXmlRead. An item
          ' without it throws, and the Catch clears every result collected so far.
          ele = Parser.getCDataNode("server")
          work = ele.InnerText
          MasterPatternData.ServerName = work
          If ele.Attributes.Count <> 0 Then
            work = ele.Attributes.Item(0).Value
            MasterPatternData.ServerType = work
          End If
          work = Parser.getCDataEx("databaseName", "")
          MasterPatternData.DataBaseName = work
          work = Parser.getCDataEx("tableName", "")
          MasterPatternData.TableName = work
          work = Parser.getCDataEx("where", "")
          MasterPatternData.SearchData = work

          ' SelectItems is the new list from the reset at the top of this pass, so each result
          ' holds its own list.
          MasterPatternData.SelectItems.Clear()
          ele = Parser.getCDataNode("selectList")
          If ele.Attributes.Count <> 0 Then
            work = ele.Attributes.Item(0).Value
            MasterPatternData.TargetItem = work
          End If
          If ele IsNot Nothing Then
            ListNode2 = ele.ChildNodes
            For i = 0 To ListNode2.Count - 1
              ele = ListNode2.Item(i)
              Item1 = "" : Item2 = "" : Item3 = "" : Item4 = "" : Item5 = ""
              For j = 0 To ele.Attributes.Count - 1
                work = ele.Attributes.Item(j).Value
                work2 = ele.Attributes.Item(j).Name
                If work2 = "srcField" Then
                  Item1 = work
                ElseIf work2 = "title" Then
                  Item2 = work
                ElseIf work2 = "columnType" Then
                  Item3 = work
                ElseIf work2 = "tableName" Then
                  Item4 = work
                ElseIf work2 = "columnIndex" Then
                  Item5 = work
                End If
              Next j
              ' The fields are joined in the same five-part order as in MasterPatternXmlRead, so
              ' the single and list readers give identical strings for the same item.
              str = Item1 & "," & Item2 & "," & Item3 & "," & Item4 & "," & Item5
              MasterPatternData.SelectItems.Add(str)
            Next i
          End If

          MasterPatternData.WhereItems = ""
          ele = Parser.getCDataNode("whereField")
          If ele IsNot Nothing Then
            ListNode2 = ele.ChildNodes
            i = 0
            ' As in MasterPatternXmlRead, only the first whereField child is used.
            Do While i <= ListNode2.Count - 1
              ele = ListNode2.Item(i)
              Item1 = "" : Item3 = "" : Item4 = "" : Item5 = ""
              For j = 0 To ele.Attributes.Count - 1
                work = ele.Attributes.Item(j).Value
                work2 = ele.Attributes.Item(j).Name
                If work2 = "srcField" Then
                  Item1 = work
                ElseIf work2 = "columnType" Then
                  Item3 = work
                ElseIf work2 = "tableName" Then
                  Item4 = work
                ElseIf work2 = "columnIndex" Then
                  Item5 = work
                End If
              Next j
              str = Item1 & "," & Item3 & "," & Item4 & "," & Item5
              MasterPatternData.WhereItems = str
              Exit Do
            Loop
          End If

          work4.Add(MasterPatternData)

        Next k
      Catch ex As Exception
        xmRtnErrCod = "ReadError1"
        MsgBox(AppClass.cSub.GetDrsumString("MSG_238"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
        work4.Clear()
      End Try
    End If
    ' After a failure this is the same list, emptied by the Catch. Callers can test Count as well
    ' as RtnErrCod.
    MasterPatternXmlReadList = work4
  End Function
  ''' <summary>
  ''' ヘルプデータの読込
  ''' </summary>
  Public Function HelpInfoDataRead(ByVal Id As Integer, ByVal Data As String, ByVal HelpData As CommonTypeDef.HelpInfo) As CommonTypeDef.HelpInfo
    ' Id 1 reads the option file into Enable and OutType. Any other Id appends one HelpItem per
    ' item element. HelpItems is not cleared first, so repeated reads into the same HelpInfo add
    ' up.
    xmRtnErrCod = ""
    Dim i As Integer, j As Integer
    Dim work As String
    Dim ListNode As System.Xml.XmlNodeList                          ' List Node (XML)
    Dim Item As System.Xml.XmlNode                                  ' item node (XML)
    Dim HelpItem As CommonTypeDef.HelpItemInfo                      ' ヘルプ項目

    '既存のオブジェクトをコピー
    HelpInfoDataRead = HelpData

    ' Data must not be Nothing, because its Length is read before the Try. An empty Data returns
    ' HelpData with nothing changed.
    If Data.Length <> 0 Then
      Parser.create(Data)
      Try
        If Id = 1 Then
          'オプションファイルの読込
          ListNode = Parser.getCDataNodeList("item")
          For i = 0 To ListNode.Count - 1
            Item = ListNode.Item(i)
            ' j records which option the item's id attribute named, and it is reset for each
            ' item. The value is applied only when id comes before value. Example: id="outType"
            ' value="2" sets OutType to 2, but value="2" id="outType" sets nothing. A
            ' non-numeric value throws, and the read ends as ReadError1.
            j = 0
            For a As Integer = 0 To Item.Attributes.Count - 1
              work = Item.Attributes.Item(a).Value
              Select Case Item.Attributes.Item(a).Name()
                Case "id"
                  ' The id text is matched exactly with Equals, so case matters. Any other id
                  ' leaves j at 0, and the item's value is ignored.
                  If work.Equals("enabled") = True Then j = 1
                  If work.Equals("outType") = True Then j = 2
                Case "value"
                  ' CInt rounds fractional text. For example, value 2.6 gives 3, and value 2.5
                  ' gives 2, because ties round to even.
                  If j = 1 Then HelpInfoDataRead.Enable = CInt(work)
                  If j = 2 Then HelpInfoDataRead.OutType = CInt(work)
              End Select
            Next
          Next i
        Else
          'データの読込
          ListNode = Parser.getCDataNodeList("item")
          For i = 0 To ListNode.Count - 1
            Item = ListNode.Item(i)
            HelpItem.Id = ""
            HelpItem.Url = ""
            ' id fills Id and value fills Url. Attributes with other names are ignored.
            For a As Integer = 0 To Item.Attributes.Count - 1
              work = Item.Attributes.Item(a).Value
              Select Case Item.Attributes.Item(a).Name()
                Case "id"
                  HelpItem.Id = work
                Case "value"
                  HelpItem.Url = work
              End Select
            Next
            ' HelpItem is reset above for each item, so an attribute missing from the XML gives
            ' an empty Id or Url.
            HelpInfoDataRead.HelpItems.Add(HelpItem)
          Next i
        End If
      Catch ex As Exception
        ' Unlike the list readers, nothing is cleared on failure. HelpItems added before the
        ' failing item stay in HelpInfo.
        xmRtnErrCod = "ReadError1"
        MsgBox(AppClass.cSub.GetDrsumString("MSG_251"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
      End Try
    End If
  End Function
  ''' <summary>
  ''' 環境読込用ＸＭＬの生成
  ''' </summary>
  Public Function SystemConfigXmlMake() As String
    ' Builds systemSetting from cClientSettings. Element names must match SystemConfigXmlRead.
    ' Values go through CStr and follow the current culture, which is also the culture CInt and
    ' CDbl use when reading them back.
    Dim ele0 As System.Xml.XmlElement
    Dim ele1 As System.Xml.XmlElement
    Dim ele2 As System.Xml.XmlElement
    Dim txt As System.Xml.XmlText
    Dim xmlDec As System.Xml.XmlDeclaration               'XMLドキュメントの宣言部
    Dim sw As System.IO.StringWriter                      'ライター
    Dim xw As System.Xml.XmlTextWriter                    'XMLライター

    xmlDec = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
    xmlDoc.AppendChild(xmlDec)                            'XMLドキュメントの宣言部

    ' systemSetting is the root, with five group elements. SystemConfigXmlRead looks each value up
    ' by its element name, so the groups do not affect reading.
    ele0 = xmlDoc.CreateElement("systemSetting")
    xmlDoc.AppendChild(ele0)

    ele1 = xmlDoc.CreateElement("general")
    ele0.AppendChild(ele1)

    ele2 = xmlDoc.CreateElement("sysDataListCount")
    ele1.AppendChild(ele2)
    ' CStr of an integer setting gives plain digits, which CInt reads back as the same number.
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysDataListCount))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysOpenHistoryCount")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysOpenHistoryCount))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysExtension")
    ele1.AppendChild(ele2)
    ' An empty SysExtension gives an empty element. The read default of dsi is used only when the
    ' element is missing.
    If cClientSettings.Instance.SysExtension.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(cClientSettings.Instance.SysExtension)
      ele2.AppendChild(txt)
    End If

    ele2 = xmlDoc.CreateElement("sysSheetMask")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysSheetMask))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysWebModeMenu")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysWebModeMenu))
    ele2.AppendChild(txt)

    ele1 = xmlDoc.CreateElement("display")
    ele0.AppendChild(ele1)

    ele2 = xmlDoc.CreateElement("sysFormPosition")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysFormPosition))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysBookFormInfo")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysBookFormInfo))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("userDirectorySave")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.UserDirectorySave))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysLayoutShow")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysLayoutShow))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysDialogColor")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysDialogColor))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysOpacity")
    ele1.AppendChild(ele2)
    ' Example: an opacity of 0.8 is written as 0,8 under a culture that uses a comma as decimal
    ' separator.
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysOpacity))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysToolBarArrangement")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(cClientSettings.Instance.SysToolBarArrangement)
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysToolBarDText1")
    ele1.AppendChild(ele2)
    ' SysToolBarDText needs at least three entries. Indexes 0 to 2 are written as
    ' sysToolBarDText1 to sysToolBarDText3.
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysToolBarDText(0)))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysToolBarDText2")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysToolBarDText(1)))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysToolBarDText3")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysToolBarDText(2)))
    ele2.AppendChild(txt)

    ele1 = xmlDoc.CreateElement("summary")
    ele0.AppendChild(ele1)

    ele2 = xmlDoc.CreateElement("sysExeShowform")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(cClientSettings.Instance.SysExeShowform)
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysWindowZoom")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysWindowZoom))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysWindowFrame")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysWindowFrame))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysSearchShow")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysSearchShow))
    ele2.AppendChild(txt)

    ele1 = xmlDoc.CreateElement("details")
    ele0.AppendChild(ele1)

    ele2 = xmlDoc.CreateElement("sysMaxListCount")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysMaxListCount))
    ele2.AppendChild(txt)

    ele2 = xmlDoc.CreateElement("sysRsTimeOut")
    ele1.AppendChild(ele2)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.SysRsTimeOut))
    ele2.AppendChild(txt)

    ele1 = xmlDoc.CreateElement("locale")
    ele0.AppendChild(ele1)

    ele2 = xmlDoc.CreateElement("sysLocale")
    ele1.AppendChild(ele2)
    ' The locale is written through GetSysLocaleCnv. On reading, a value of 0 leaves the locale
    ' setting unchanged.
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.GetSysLocaleCnv))
    ele2.AppendChild(txt)

    ' Serialized like the other builders. A second call on the same instance would fail at the
    ' declaration, because the document already has one.
    sw = New System.IO.StringWriter
    xw = New System.Xml.XmlTextWriter(sw)
    xmlDoc.WriteTo(xw)
    Return sw.GetStringBuilder().ToString()
  End Function
  ''' <summary>
  ''' プロパティ環境用ＸＭＬの生成
  ''' </summary>
  Public Function PropertyConfigXmlMake() As String
    ' Builds PropertySetting from cClientSettings. Booleans go through CStr as True or False,
    ' which CBool reads back.
    Dim ele0 As System.Xml.XmlElement
    Dim ele1 As System.Xml.XmlElement
    Dim ele2 As System.Xml.XmlElement
    Dim i As Integer
    Dim ele As System.Xml.XmlElement
    Dim txt As System.Xml.XmlText                         'テキストノード
    Dim TmpInfo As ArrayList
    Dim xmlDec As System.Xml.XmlDeclaration               'XMLドキュメントの宣言部
    Dim sw As System.IO.StringWriter                      'ライター
    Dim xw As System.Xml.XmlTextWriter                    'XMLライター

    xmlDec = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
    xmlDoc.AppendChild(xmlDec)                            'XMLドキュメントの宣言部

    ' PropertySetting is the root, with the groups base, summary, format, other, defaultPattern
    ' and multi. PropertyConfigXmlRead looks values up by element name, so the grouping does not
    ' affect reading.
    ele0 = xmlDoc.CreateElement("PropertySetting")
    xmlDoc.AppendChild(ele0)

    ele1 = xmlDoc.CreateElement("base")
    ele0.AppendChild(ele1)

    ele = xmlDoc.CreateElement("docSheetName")
    ele1.AppendChild(ele)
    If cClientSettings.Instance.DocSheetName.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(cClientSettings.Instance.DocSheetName)
      ele.AppendChild(txt)
    End If

    ele = xmlDoc.CreateElement("docSKiten")
    ele1.AppendChild(ele)
    If cClientSettings.Instance.DocSKiten.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(cClientSettings.Instance.DocSKiten)
      ele.AppendChild(txt)
    End If

    ' Numbers go through CStr as plain digits. The read defaults, such as 65532 for this element,
    ' apply only when an element is missing.
    ele = xmlDoc.CreateElement("docSizeLow")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSizeLow))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSizeLow2")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSizeLow2))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSizeColumn")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSizeColumn))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSizeColumn2")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSizeColumn2))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSListtWait")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSListtWait))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSheetClearType")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSheetClearType))
    ele.AppendChild(txt)

    ele1 = xmlDoc.CreateElement("summary")
    ele0.AppendChild(ele1)

    ele = xmlDoc.CreateElement("docTotalDspId")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocTotalDspId))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docTotalDisp")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocTotalDisp))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSyuukeiLayout")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSyuukeiLayout))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSyuukeiGyoSuu")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSyuukeiGyoSuu))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSyuukeiRetuSuu")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSyuukeiRetuSuu))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docGSortCId1")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocGSortCId1))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docRSortCId1")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocRSortCId1))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docGroupSup")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocGroupSup))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docFreezePanes")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocFreezePanes))
    ele.AppendChild(txt)

    ' The freeze-panes cell is added as text only when non-empty. An empty setting writes an empty
    ' element.
    ele = xmlDoc.CreateElement("docFreezePanesCell")
    ele1.AppendChild(ele)
    If cClientSettings.Instance.DocFreezePanesCell.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(cClientSettings.Instance.DocFreezePanesCell)
      ele.AppendChild(txt)
    End If

    ele = xmlDoc.CreateElement("docTitleDisp")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocTitleDisp))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docKensaku")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocKensaku))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docColSpaceDisp")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocColSpaceDisp))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docExtErrorAction")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocExtErrorAction))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docMdiFirstSumMode")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocMdiFirstSumMode))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docMdiFirstSumSize")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocMdiFirstSumSize))
    ele.AppendChild(txt)

    ' When DocGrundTotalDispData is empty, the element is written empty. The read default Total is
    ' used only when the element is missing.
    ele = xmlDoc.CreateElement("docGrundTotalDispData")
    ele1.AppendChild(ele)
    If cClientSettings.Instance.DocGrundTotalDispData.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(cClientSettings.Instance.DocGrundTotalDispData)
      ele.AppendChild(txt)
    End If

    ele = xmlDoc.CreateElement("docTotalDispData")
    ele1.AppendChild(ele)
    If cClientSettings.Instance.DocTotalDispData.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(cClientSettings.Instance.DocTotalDispData)
      ele.AppendChild(txt)
    End If

    ele = xmlDoc.CreateElement("docMdiSortBase")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocMdiSortBase))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docNullDispReplace")
    ele1.AppendChild(ele)
    If cClientSettings.Instance.DocNullDispReplace.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(cClientSettings.Instance.DocNullDispReplace)
      ele.AppendChild(txt)
    End If

    ele = xmlDoc.CreateElement("docCsvEncodeType")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocCsvEncodeType))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docCacheMode")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocCacheMode))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docCacheLimit")
    ele1.AppendChild(ele)
    If cClientSettings.Instance.DocCacheLimit.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(cClientSettings.Instance.DocCacheLimit)
      ele.AppendChild(txt)
    End If

    ele = xmlDoc.CreateElement("docCalcDirection")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocCalcDirection))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docRowLayoutCsvFileRun")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocRowLayoutCsvFileRun))
    ele.AppendChild(txt)

    ' docSheetClearType is written a second time here, under summary, with the same value as
    ' under base.
    ele = xmlDoc.CreateElement("docSheetClearType")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSheetClearType))
    ele.AppendChild(txt)

    ele1 = xmlDoc.CreateElement("format")
    ele0.AppendChild(ele1)

    ele = xmlDoc.CreateElement("docBaseEdit")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocBaseEdit))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docJSyoshikiAll")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocJSyoshikiAll))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docCSyoshikiAll")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocCSyoshikiAll))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSSyoshikiAll")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSSyoshikiAll))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docGSyoshiki")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocGSyoshiki))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSyosuuKeta")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSyosuuKeta))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docSyosuuType")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocSyosuuType))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docKetaId")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocKetaId))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docTotalDispSet")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocTotalDispSet))
    ele.AppendChild(txt)

    ele1 = xmlDoc.CreateElement("other")
    ele0.AppendChild(ele1)

    ele = xmlDoc.CreateElement("docMacroName")
    ele1.AppendChild(ele)
    If cClientSettings.Instance.DocMacroName.Length <> 0 Then
      txt = xmlDoc.CreateTextNode(cClientSettings.Instance.DocMacroName)
      ele.AppendChild(txt)
    End If

    ele = xmlDoc.CreateElement("docMacroRun")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocMacroRun))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docAutoRun")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocAutoRun))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docAllRun")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocAllRun))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docRunExcelMode")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocRunExcelMode))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("docRunPermission")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.DocRunPermission))
    ele.AppendChild(txt)

    ele1 = xmlDoc.CreateElement("defaultPattern")
    ele0.AppendChild(ele1)

    ' TmpInfo is pointed at the settings list for one pattern group, and the loop below only reads
    ' it. The same steps repeat for each of the eight groups.
    TmpInfo = New ArrayList : TmpInfo = cClientSettings.Instance.DocRtiPatternInfo
    ele = xmlDoc.CreateElement("docRtiPatternInfo")
    ele1.AppendChild(ele)
    ' Each pattern list becomes one patternData element per entry, in list order.
    ' PropertyConfigXmlRead restores the entries in the same order.
    For i = 0 To TmpInfo.Count - 1
      ele2 = xmlDoc.CreateElement("patternData")
      ele.AppendChild(ele2)
      ' Each entry goes through CStr, so whatever the list holds is written as text and comes back
      ' as a string from PropertyConfigXmlRead.
      txt = xmlDoc.CreateTextNode(CStr(TmpInfo(i)))
      ele2.AppendChild(txt)
    Next i

    TmpInfo = New ArrayList : TmpInfo = cClientSettings.Instance.DocRdtPatternInfo
    ele = xmlDoc.CreateElement("docRdtPatternInfo")
    ele1.AppendChild(ele)
    For i = 0 To TmpInfo.Count - 1
      ele2 = xmlDoc.CreateElement("patternData")
      ele.AppendChild(ele2)
      txt = xmlDoc.CreateTextNode(CStr(TmpInfo(i)))
      ele2.AppendChild(txt)
    Next i

    TmpInfo = New ArrayList : TmpInfo = cClientSettings.Instance.DocCtiPatternInfo
    ele = xmlDoc.CreateElement("docCtiPatternInfo")
    ele1.AppendChild(ele)
    For i = 0 To TmpInfo.Count - 1
      ele2 = xmlDoc.CreateElement("patternData")
      ele.AppendChild(ele2)
      txt = xmlDoc.CreateTextNode(CStr(TmpInfo(i)))
      ele2.AppendChild(txt)
    Next i

    TmpInfo = New ArrayList : TmpInfo = cClientSettings.Instance.DocCdtPatternInfo
    ele = xmlDoc.CreateElement("docCdtPatternInfo")
    ele1.AppendChild(ele)
    For i = 0 To TmpInfo.Count - 1
      ele2 = xmlDoc.CreateElement("patternData")
      ele.AppendChild(ele2)
      txt = xmlDoc.CreateTextNode(CStr(TmpInfo(i)))
      ele2.AppendChild(txt)
    Next i

    TmpInfo = New ArrayList : TmpInfo = cClientSettings.Instance.DocStiPatternInfo
    ele = xmlDoc.CreateElement("docStiPatternInfo")
    ele1.AppendChild(ele)
    For i = 0 To TmpInfo.Count - 1
      ele2 = xmlDoc.CreateElement("patternData")
      ele.AppendChild(ele2)
      txt = xmlDoc.CreateTextNode(CStr(TmpInfo(i)))
      ele2.AppendChild(txt)
    Next i

    TmpInfo = New ArrayList : TmpInfo = cClientSettings.Instance.DocSdtPatternInfo
    ele = xmlDoc.CreateElement("docSdtPatternInfo")
    ele1.AppendChild(ele)
    For i = 0 To TmpInfo.Count - 1
      ele2 = xmlDoc.CreateElement("patternData")
      ele.AppendChild(ele2)
      txt = xmlDoc.CreateTextNode(CStr(TmpInfo(i)))
      ele2.AppendChild(txt)
    Next i

    TmpInfo = New ArrayList : TmpInfo = cClientSettings.Instance.DocSubPatternInfo
    ele = xmlDoc.CreateElement("docSubPatternInfo")
    ele1.AppendChild(ele)
    For i = 0 To TmpInfo.Count - 1
      ele2 = xmlDoc.CreateElement("patternData")
      ele.AppendChild(ele2)
      txt = xmlDoc.CreateTextNode(CStr(TmpInfo(i)))
      ele2.AppendChild(txt)
    Next i

    TmpInfo = New ArrayList : TmpInfo = cClientSettings.Instance.DocTotPatternInfo
    ele = xmlDoc.CreateElement("docTotPatternInfo")
    ele1.AppendChild(ele)
    For i = 0 To TmpInfo.Count - 1
      ele2 = xmlDoc.CreateElement("patternData")
      ele.AppendChild(ele2)
      txt = xmlDoc.CreateTextNode(CStr(TmpInfo(i)))
      ele2.AppendChild(txt)
    Next i

    ele1 = xmlDoc.CreateElement("multi")
    ele0.AppendChild(ele1)

    ele = xmlDoc.CreateElement("mdocMultiType")
    ele1.AppendChild(ele)
    ' MultiSettingInfo needs at least five entries. Positions 0 to 4 map to type, public, error
    ' action, freeze panes and auto run, the same order in which PropertyConfigXmlRead rebuilds
    ' the list.
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.MultiSettingInfo(0)))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("mdocMultiPublic")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.MultiSettingInfo(1)))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("mdocMultiErrorAction")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.MultiSettingInfo(2)))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("mdocMultiFreezePanes")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.MultiSettingInfo(3)))
    ele.AppendChild(txt)

    ele = xmlDoc.CreateElement("mdocMultiAutoRun")
    ele1.AppendChild(ele)
    txt = xmlDoc.CreateTextNode(CStr(cClientSettings.Instance.MultiSettingInfo(4)))
    ele.AppendChild(txt)

    '==========================================================================
    sw = New System.IO.StringWriter
    xw = New System.Xml.XmlTextWriter(sw)
    xmlDoc.WriteTo(xw)
    Return sw.GetStringBuilder().ToString()
  End Function
  ''' <summary>
  ''' 環境XMLのtag項の分解
  ''' </summary>
  Public Sub SystemConfigXmlRead(ByVal Data As String)
    ' A missing element falls back to the default passed to getCDataEx. A present value that
    ' CInt or CDbl cannot convert throws. Settings assigned before it keep their new values,
    ' later ones keep their old values, and RtnErrCod becomes ReadError1.
    xmRtnErrCod = ""
    Dim work As String
    Dim work4 As ArrayList

    ' Data must not be Nothing, because its Length is read before the Try. An empty Data leaves
    ' every setting unchanged.
    If Data.Length <> 0 Then
      Parser.create(Data)
      Try
        '一般
        work = Parser.getCDataEx("sysDataListCount", "5")
        cClientSettings.Instance.SysDataListCount = CInt(work)

        work = Parser.getCDataEx("sysOpenHistoryCount", "5")
        cClientSettings.Instance.SysOpenHistoryCount = CInt(work)

        ' The extension is taken as text with no check, and dsi is used only when the element is
        ' missing.
        work = Parser.getCDataEx("sysExtension", "dsi")
        cClientSettings.Instance.SysExtension = work

        work = Parser.getCDataEx("sysSheetMask", "0")
        cClientSettings.Instance.SysSheetMask = CInt(work)

        work = Parser.getCDataEx("sysWebModeMenu", "0")
        cClientSettings.Instance.SysWebModeMenu = CInt(work)

        '表示
        work = Parser.getCDataEx("sysFormPosition", "1")
        cClientSettings.Instance.SysFormPosition = CInt(work)

        work = Parser.getCDataEx("sysBookFormInfo", "1")
        cClientSettings.Instance.SysBookFormInfo = CInt(work)

        work = Parser.getCDataEx("userDirectorySave", "0")
        cClientSettings.Instance.UserDirectorySave = CInt(work)

        work = Parser.getCDataEx("sysLayoutShow", "0")
        cClientSettings.Instance.SysLayoutShow = CInt(work)

        work = Parser.getCDataEx("sysDialogColor", "0")
        cClientSettings.Instance.SysDialogColor = CInt(work)

        work = Parser.getCDataEx("sysOpacity", "1")
        ' CDbl uses the current culture. A value written under a culture with a period as
        ' decimal separator may fail or read differently under a culture that uses a comma.
        cClientSettings.Instance.SysOpacity = CDbl(work)

        ' Stored as text without checking its form. The default 0,0 is used only when the element
        ' is missing.
        work = Parser.getCDataEx("sysToolBarArrangement", "0,0")
        cClientSettings.Instance.SysToolBarArrangement = work

        ' The three toolbar values are stored as strings in a new list, in sysToolBarDText1 to
        ' sysToolBarDText3 order.
        work4 = New ArrayList
        work = Parser.getCDataEx("sysToolBarDText1", "150") : work4.Add(work)
        work = Parser.getCDataEx("sysToolBarDText2", "250") : work4.Add(work)
        work = Parser.getCDataEx("sysToolBarDText3", "10") : work4.Add(work)
        ' The new list replaces the previous SysToolBarDText object. SystemConfigXmlMake reads
        ' indexes 0 to 2 from it, which this list always has.
        cClientSettings.Instance.SysToolBarDText = work4

        'サマリー
        work = Parser.getCDataEx("sysExeShowform", "0,1,0,0" & vbTab & "0,1,0,0")
        cClientSettings.Instance.SysExeShowform = work

        work = Parser.getCDataEx("sysWindowZoom", "0")
        cClientSettings.Instance.SysWindowZoom = CInt(work)

        work = Parser.getCDataEx("sysWindowFrame", "0")
        cClientSettings.Instance.SysWindowFrame = CInt(work)

        work = Parser.getCDataEx("sysSearchShow", "0")
        cClientSettings.Instance.SysSearchShow = CInt(work)

        '詳細
        work = Parser.getCDataEx("sysMaxListCount", "1000")
        cClientSettings.Instance.SysMaxListCount = CInt(work)

        ' A value above the Integer range makes CInt throw. The read then ends as ReadError1, and
        ' the locale below is not applied.
        work = Parser.getCDataEx("sysRsTimeOut", "180000")
        cClientSettings.Instance.SysRsTimeOut = CInt(work)

        '地域設定
        work = Parser.getCDataEx("sysLocale", "0")
        ' 0, which is also the default when the element is missing, leaves the current locale
        ' setting as it is.
        If CInt(work) <> 0 Then
          ' SetSysLocaleCnv receives the same number that GetSysLocaleCnv produced when the file
          ' was written by SystemConfigXmlMake.
          cClientSettings.Instance.SetSysLocaleCnv(CInt(work))
        End If
      Catch ex As Exception
        xmRtnErrCod = "ReadError1"
        MsgBox(AppClass.cSub.GetDrsumString("MSG_282"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
      End Try
    End If
  End Sub
  ''' <summary>
  ''' プロパティ項の分解
  ''' </summary>
  Public Sub PropertyConfigXmlRead(ByVal Data As String)
    ' Same rules as SystemConfigXmlRead: missing elements take the defaults below. The first
    ' value that fails conversion stops the read, keeps the settings already assigned, and sets
    ' ReadError1.
    xmRtnErrCod = ""
    Dim i As Integer, work As String, work4 As ArrayList
    Dim ListNode As System.Xml.XmlNodeList
    Dim ele As System.Xml.XmlNode

    If Data.Length <> 0 Then
      ' Data must not be Nothing, because its Length is read before the Try. The settings are
      ' assigned in this method's order as each one is read.
      Parser.create(Data)
      Try
        '基本
        work = Parser.getCDataEx("docSheetName", "")
        cClientSettings.Instance.DocSheetName = work

        work = Parser.getCDataEx("docSKiten", "$A2")
        cClientSettings.Instance.DocSKiten = work

        work = Parser.getCDataEx("docSizeLow", "65532")
        cClientSettings.Instance.DocSizeLow = CInt(work)

        work = Parser.getCDataEx("docSizeLow2", "1048572")
        cClientSettings.Instance.DocSizeLow2 = CInt(work)

        work = Parser.getCDataEx("docSizeColumn", "255")
        cClientSettings.Instance.DocSizeColumn = CInt(work)

        work = Parser.getCDataEx("docSizeColumn2", "16383")
        cClientSettings.Instance.DocSizeColumn2 = CInt(work)

        work = Parser.getCDataEx("docSListtWait", "5000")
        cClientSettings.Instance.DocSListtWait = CInt(work)

        work = Parser.getCDataEx("docSheetClearType", "0")
        cClientSettings.Instance.DocSheetClearType = CInt(work)

        'サマリー
        work = Parser.getCDataEx("docTotalDspId", "3")
        cClientSettings.Instance.DocTotalDspId = CInt(work)

        ' CBool accepts the True and False text that PropertyConfigXmlMake writes. Numeric text
        ' also converts, with 0 as False.
        work = Parser.getCDataEx("docTotalDisp", "False")
        cClientSettings.Instance.DocTotalDisp = CBool(work)

        work = Parser.getCDataEx("docSyuukeiLayout", "0")
        cClientSettings.Instance.DocSyuukeiLayout = CInt(work)

        work = Parser.getCDataEx("docSyuukeiGyoSuu", "1")
        cClientSettings.Instance.DocSyuukeiGyoSuu = CInt(work)

        work = Parser.getCDataEx("docSyuukeiRetuSuu", "1")
        cClientSettings.Instance.DocSyuukeiRetuSuu = CInt(work)

        work = Parser.getCDataEx("docGSortCId1", "0")
        cClientSettings.Instance.DocGSortCId1 = CInt(work)

        work = Parser.getCDataEx("docRSortCId1", "0")
        cClientSettings.Instance.DocRSortCId1 = CInt(work)

        ' DocGroupSup, DocFreezePanes and DocBaseEdit default to True when missing. The other
        ' Boolean settings in this method default to False.
        work = Parser.getCDataEx("docGroupSup", "True")
        cClientSettings.Instance.DocGroupSup = CBool(work)

        work = Parser.getCDataEx("docFreezePanes", "True")
        cClientSettings.Instance.DocFreezePanes = CBool(work)

        work = Parser.getCDataEx("docFreezePanesCell", "")
        cClientSettings.Instance.DocFreezePanesCell = work

        work = Parser.getCDataEx("docTitleDisp", "False")
        cClientSettings.Instance.DocTitleDisp = CBool(work)

        work = Parser.getCDataEx("docKensaku", "False")
        cClientSettings.Instance.DocKensaku = CBool(work)

        work = Parser.getCDataEx("docColSpaceDisp", "0")
        cClientSettings.Instance.DocColSpaceDisp = CInt(work)

        ' docExtErrorAction and docMdiFirstSumSize default to -1 when missing. CInt reads the
        ' minus sign as part of the number.
        work = Parser.getCDataEx("docExtErrorAction", "-1")
        cClientSettings.Instance.DocExtErrorAction = CInt(work)

        work = Parser.getCDataEx("docMdiFirstSumMode", "1")
        cClientSettings.Instance.DocMdiFirstSumMode = CInt(work)

        work = Parser.getCDataEx("docMdiFirstSumSize", "-1")
        cClientSettings.Instance.DocMdiFirstSumSize = CInt(work)

        work = Parser.getCDataEx("docGrundTotalDispData", "Total")
        cClientSettings.Instance.DocGrundTotalDispData = work

        work = Parser.getCDataEx("docTotalDispData", "SubTotal")
        cClientSettings.Instance.DocTotalDispData = work

        work = Parser.getCDataEx("docMdiSortBase", "0")
        cClientSettings.Instance.DocMdiSortBase = CInt(work)

        work = Parser.getCDataEx("docNullDispReplace", "< NULL >")
        cClientSettings.Instance.DocNullDispReplace = work

        work = Parser.getCDataEx("docCsvEncodeType", "0")
        cClientSettings.Instance.DocCsvEncodeType = CInt(work)

        work = Parser.getCDataEx("docCacheMode", "0")
        cClientSettings.Instance.DocCacheMode = CInt(work)

        work = Parser.getCDataEx("docCacheLimit", "")
        cClientSettings.Instance.DocCacheLimit = work

        work = Parser.getCDataEx("docCalcDirection", "0")
        cClientSettings.Instance.DocCalcDirection = CInt(work)

        work = Parser.getCDataEx("docRowLayoutCsvFileRun", "0")
        cClientSettings.Instance.DocRowLayoutCsvFileRun = CInt(work)

        ' docSheetClearType is read again. Both reads assign the same property.
        work = Parser.getCDataEx("docSheetClearType", "0")
        cClientSettings.Instance.DocSheetClearType = CInt(work)

        '書式設定
        work = Parser.getCDataEx("docBaseEdit", "True")
        cClientSettings.Instance.DocBaseEdit = CBool(work)

        work = Parser.getCDataEx("docJSyoshikiAll", "False")
        cClientSettings.Instance.DocJSyoshikiAll = CBool(work)

        work = Parser.getCDataEx("docCSyoshikiAll", "False")
        cClientSettings.Instance.DocCSyoshikiAll = CBool(work)

        work = Parser.getCDataEx("docSSyoshikiAll", "False")
        cClientSettings.Instance.DocSSyoshikiAll = CBool(work)

        work = Parser.getCDataEx("docGSyoshiki", "False")
        cClientSettings.Instance.DocGSyoshiki = CBool(work)

        work = Parser.getCDataEx("docSyosuuKeta", "0")
        cClientSettings.Instance.DocSyosuuKeta = CInt(work)

        work = Parser.getCDataEx("docSyosuuType", "0")
        cClientSettings.Instance.DocSyosuuType = CInt(work)

        work = Parser.getCDataEx("docKetaId", "4")
        cClientSettings.Instance.DocKetaId = CInt(work)

        work = Parser.getCDataEx("docTotalDispSet", "False")
        cClientSettings.Instance.DocTotalDispSet = CBool(work)

        'その他
        work = Parser.getCDataEx("docMacroName", "")
        cClientSettings.Instance.DocMacroName = work

        work = Parser.getCDataEx("docMacroRun", "False")
        cClientSettings.Instance.DocMacroRun = CBool(work)

        work = Parser.getCDataEx("docAutoRun", "0")
        cClientSettings.Instance.DocAutoRun = CInt(work)

        work = Parser.getCDataEx("docAllRun", "0")
        cClientSettings.Instance.DocAllRun = CInt(work)

        work = Parser.getCDataEx("docRunExcelMode", "0")
        cClientSettings.Instance.DocRunExcelMode = CInt(work)

        work = Parser.getCDataEx("docRunPermission", "0")
        cClientSettings.Instance.DocRunPermission = CInt(work)

        'パターン既定値
        work4 = New ArrayList
        ' A pattern list is replaced only when its element exists. An empty element gives an
        ' empty list; a missing element keeps the current list.
        ele = Parser.getCDataNode("docRtiPatternInfo")
        If ele IsNot Nothing Then
          ' Each child's InnerText becomes one entry, whatever the child's name. The patternData
          ' name that PropertyConfigXmlMake writes is not checked here.
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            work = ListNode.Item(i).InnerText
            work4.Add(work)
          Next i
          cClientSettings.Instance.DocRtiPatternInfo = work4
        End If

        ' work4 is replaced before each group, so each pattern setting that is assigned gets its
        ' own list object.
        work4 = New ArrayList
        ele = Parser.getCDataNode("docRdtPatternInfo")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            work = ListNode.Item(i).InnerText
            work4.Add(work)
          Next i
          cClientSettings.Instance.DocRdtPatternInfo = work4
        End If

        work4 = New ArrayList
        ele = Parser.getCDataNode("docCtiPatternInfo")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            work = ListNode.Item(i).InnerText
            work4.Add(work)
          Next i
          cClientSettings.Instance.DocCtiPatternInfo = work4
        End If

        work4 = New ArrayList
        ele = Parser.getCDataNode("docCdtPatternInfo")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            work = ListNode.Item(i).InnerText
            work4.Add(work)
          Next i
          cClientSettings.Instance.DocCdtPatternInfo = work4
        End If

        work4 = New ArrayList
        ele = Parser.getCDataNode("docStiPatternInfo")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            work = ListNode.Item(i).InnerText
            work4.Add(work)
          Next i
          cClientSettings.Instance.DocStiPatternInfo = work4
        End If

        work4 = New ArrayList
        ele = Parser.getCDataNode("docSdtPatternInfo")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            work = ListNode.Item(i).InnerText
            work4.Add(work)
          Next i
          cClientSettings.Instance.DocSdtPatternInfo = work4
        End If

        work4 = New ArrayList
        ele = Parser.getCDataNode("docSubPatternInfo")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            work = ListNode.Item(i).InnerText
            work4.Add(work)
          Next i
          cClientSettings.Instance.DocSubPatternInfo = work4
        End If

        work4 = New ArrayList
        ele = Parser.getCDataNode("docTotPatternInfo")
        If ele IsNot Nothing Then
          ListNode = ele.ChildNodes
          For i = 0 To ListNode.Count - 1
            work = ListNode.Item(i).InnerText
            work4.Add(work)
          Next i
          cClientSettings.Instance.DocTotPatternInfo = work4
        End If

        '統合ファイル関連
        work4 = New ArrayList
        ' Always rebuilt as exactly five entries in this order, with the defaults standing in
        ' for missing elements.
        work = Parser.getCDataEx("mdocMultiType", "MULTI") : work4.Add(work)
        work = Parser.getCDataEx("mdocMultiPublic", "1") : work4.Add(work)
        work = Parser.getCDataEx("mdocMultiErrorAction", "1") : work4.Add(work)
        work = Parser.getCDataEx("mdocMultiFreezePanes", "1") : work4.Add(work)
        work = Parser.getCDataEx("mdocMultiAutoRun", "0") : work4.Add(work)
        ' MultiSettingInfo always gets a new five-entry list here, which satisfies the five-entry
        ' need of PropertyConfigXmlMake.
        cClientSettings.Instance.MultiSettingInfo = work4
      Catch ex As Exception
        xmRtnErrCod = "ReadError1"
        MsgBox(AppClass.cSub.GetDrsumString("MSG_283"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
      End Try
    End If
  End Sub
  ''' <summary>
  ''' ビューパラメータ用XMLの生成
  ''' </summary>
  Public Function ViewParameterXmlMake(ByVal Id As Integer, ByVal View As CommonTypeDef.ViewParamInfo) As String
    ' Id 0 writes the full propertyParam list and webParam. Any other Id writes only
    ' excel.fileType and chartParam. GetViewParameterData reads webParam only when it is given
    ' Id 0, so both sides must use the same Id.
    Dim i As Integer, j As Integer
    Dim ele0 As System.Xml.XmlElement
    Dim ele1 As System.Xml.XmlElement
    Dim ele2 As System.Xml.XmlElement
    Dim ele3 As System.Xml.XmlElement
    Dim ele4 As System.Xml.XmlElement
    Dim attribute As System.Xml.XmlAttribute
    Dim xmlDec As System.Xml.XmlDeclaration                                                     'XMLドキュメントの宣言部
    Dim sw As System.IO.StringWriter                                                            'ライター
    Dim xw As System.Xml.XmlTextWriter                                                          'XMLライター


    xmlDec = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
    xmlDoc.AppendChild(xmlDec)                                                                  'XMLドキュメントの宣言部

    ' viewParam is the root, with mode and outType attributes followed by propertyParam, an
    ' optional webParam and chartParam.
    ele0 = xmlDoc.CreateElement("viewParam")
    xmlDoc.AppendChild(ele0)

    attribute = xmlDoc.CreateAttribute("mode")
    ' Only 1 maps to VIEW. 0, and any value other than 0 and 1, leaves mode empty.
    ' GetViewParameterData turns anything but VIEW into 0.
    Select Case View.RunOutputMode
      Case 0
        attribute.Value = ""
      Case 1
        attribute.Value = "VIEW"
    End Select
    ele0.Attributes.Append(attribute)

    attribute = xmlDoc.CreateAttribute("outType")
    ' Only 0 and 1 are mapped. Any other RunOutputType writes an empty outType, which
    ' GetViewParameterData reads back as 0 (EXCEL).
    Select Case View.RunOutputType
      Case 0
        attribute.Value = "EXCEL"
      Case 1
        attribute.Value = "PDF"
    End Select
    ele0.Attributes.Append(attribute)

    ' propertyParam holds item elements, each with a key attribute and a value attribute.
    ' GetViewParameterData dispatches on the key text.
    ele1 = xmlDoc.CreateElement("propertyParam")
    ele0.AppendChild(ele1)

    ele2 = xmlDoc.CreateElement("item")
    ele1.AppendChild(ele2)
    attribute = xmlDoc.CreateAttribute("key")
    attribute.Value = "excel.fileType"
    ele2.Attributes.Append(attribute)
    attribute = xmlDoc.CreateAttribute("value")
    ' xls is the value unless GetExcelAppMode returns True, in which case xlsx replaces it before
    ' the attribute is appended.
    attribute.Value = "xls"
    ' excel.fileType is written for every Id. Its value follows the running Excel's mode, not
    ' anything in View.
    If ExcelApi.GetExcelAppMode(AppClass) Then
      attribute.Value = "xlsx"
    End If
    ele2.Attributes.Append(attribute)

    ' Id 0 adds the remaining property items in a fixed order. GetViewParameterData matches each
    ' item by key, so the order here is free.
    If Id = 0 Then
      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "comment"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.Comment
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "remapPtn"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.RemapPtn
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "formatFlag"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.FormatFlag)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "bgColorMode"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.BgColorMode)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "bgColorModeDBI"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.BgColorModeDBI)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "dbi.suppress"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.DBISuppress)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "excel.runPtnId"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.ExcelRunPtnId
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "excel.mdiTemplate"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.ExcelMDITemplate
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "excel.dbiTemplate"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.ExcelDBITemplate
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "excel.styleRefMode"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.ExcelStyleRefMode)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.runPtnId"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.PdfRunPtnId
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.mdiTemplate"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.PdfMDITemplate
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.dbiTemplate"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.PdfDBITemplate
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.upwd"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.PdfUpwd
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.spwd"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.PdfSpwd
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.fontSize"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      ' PdfFontSize and the size values below are written without CStr and read back as text, so
      ' no number format is imposed on them.
      attribute.Value = View.PropertyParam.PdfFontSize
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.fontType"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.PdfFontType
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.mdi.rowSize"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.PdfMDIRowSize
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.mdi.colSumSize"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.PdfMDIColSumSize
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.dbi.strSize"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.PdfDBIStrSize
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.dbi.numSize"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.PdfDBINumSize
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "pdf.leftTrim"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.PdfLeftTrim)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "dbi.lineNumber"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.DBILineNumber)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "bgColor.Template"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.BgColorTemplate
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.rowValign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDIRowValign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.rowAlign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDIRowAlign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.colAlign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDIColAlign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.sumAlign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDISumAlign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.rowTTLAlign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDIRowTTLAlign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.colTTLAlign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDIColTTLAlign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.sumTTLAlign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDISumTTLAlign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.rowTotalAlign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDIRowTotalAlign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.colTotalAlign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDIColTotalAlign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.rowAllTotalAlign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDIRowAllTotalAlign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.colAllTotalAlign"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDIColAllTotalAlign)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "nullCode"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.PropertyParam.NullCode
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "windowFrame"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.WindowFrame)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "displayTitle"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.DisplayTitle)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "displaySearch"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.DisplaySearch)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "dbi.limitRow"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.DBILimitRow)
      ele2.Attributes.Append(attribute)

      ele2 = xmlDoc.CreateElement("item")
      ele1.AppendChild(ele2)
      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "mdi.grpSuppMode"
      ele2.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.PropertyParam.MDIGrpSuppMode)
      ele2.Attributes.Append(attribute)
    End If

    ' Id is tested twice with the same value, so the full property list and webParam always appear
    ' together or not at all.
    If Id = 0 Then
      '見た目設定
      ele4 = xmlDoc.CreateElement("webParam")
      ele0.AppendChild(ele4)

      ele1 = xmlDoc.CreateElement("layout")
      ele4.AppendChild(ele1)

      ele2 = xmlDoc.CreateElement("row")
      ele1.AppendChild(ele2)

      ' At most 64 entries per list are written. The first entry with Id 0 ends the list, so an
      ' Id of 0 cannot be stored and any entries after it are dropped. Example: Ids 3, 5, 0, 7
      ' write only 3 and 5.
      For i = 0 To 63
        If View.WebParam.RowFormat(i).Id = 0 Then Exit For

        ele3 = xmlDoc.CreateElement("item")
        ele2.AppendChild(ele3)

        attribute = xmlDoc.CreateAttribute("id")
        ' The id is written with CStr. GetViewParameterData reads it back with CInt into the same
        ' array position, because writing starts at index 0 and stops at the first gap.
        attribute.Value = CStr(View.WebParam.RowFormat(i).Id)
        ele3.Attributes.Append(attribute)

        attribute = xmlDoc.CreateAttribute("bgcolor")
        attribute.Value = View.WebParam.RowFormat(i).BgColor
        ele3.Attributes.Append(attribute)

        attribute = xmlDoc.CreateAttribute("format")
        attribute.Value = View.WebParam.RowFormat(i).Format
        ele3.Attributes.Append(attribute)
      Next i

      ele2 = xmlDoc.CreateElement("column")
      ele1.AppendChild(ele2)

      For i = 0 To 63
        ' Same rule as the row list: at most 64 column entries, ending at the first Id of 0.
        If View.WebParam.ColFormat(i).Id = 0 Then Exit For

        ele3 = xmlDoc.CreateElement("item")
        ele2.AppendChild(ele3)

        attribute = xmlDoc.CreateAttribute("id")
        attribute.Value = CStr(View.WebParam.ColFormat(i).Id)
        ele3.Attributes.Append(attribute)

        attribute = xmlDoc.CreateAttribute("bgcolor")
        attribute.Value = View.WebParam.ColFormat(i).BgColor
        ele3.Attributes.Append(attribute)

        attribute = xmlDoc.CreateAttribute("format")
        attribute.Value = View.WebParam.ColFormat(i).Format
        ele3.Attributes.Append(attribute)
      Next i

      ele2 = xmlDoc.CreateElement("sum")
      ele1.AppendChild(ele2)

      For i = 0 To 63
        ' Same rule for the sum list: at most 64 entries, ending at the first Id of 0.
        If View.WebParam.SumFormat(i).Id = 0 Then Exit For

        ele3 = xmlDoc.CreateElement("item")
        ele2.AppendChild(ele3)

        attribute = xmlDoc.CreateAttribute("id")
        attribute.Value = CStr(View.WebParam.SumFormat(i).Id)
        ele3.Attributes.Append(attribute)

        attribute = xmlDoc.CreateAttribute("bgcolor")
        attribute.Value = View.WebParam.SumFormat(i).BgColor
        ele3.Attributes.Append(attribute)

        attribute = xmlDoc.CreateAttribute("format")
        attribute.Value = View.WebParam.SumFormat(i).Format
        ele3.Attributes.Append(attribute)
      Next i
    End If

    '----------------------------------------------------------------------------
    'グラフパラメータの設定
    ele2 = xmlDoc.CreateElement("chartParam")
    ele0.AppendChild(ele2)

    ele3 = xmlDoc.CreateElement("property")
    ele2.AppendChild(ele3)

    ' chartBlock and chartBlockSize go in a property element directly under chartParam, apart from
    ' the per-chart property elements that follow.
    ele4 = xmlDoc.CreateElement("item")
    ele3.AppendChild(ele4)

    attribute = xmlDoc.CreateAttribute("key")
    attribute.Value = "chartBlock"
    ele4.Attributes.Append(attribute)
    attribute = xmlDoc.CreateAttribute("value")
    attribute.Value = CStr(View.ChartParam.ChartBlock)
    ele4.Attributes.Append(attribute)

    ele4 = xmlDoc.CreateElement("item")
    ele3.AppendChild(ele4)

    attribute = xmlDoc.CreateAttribute("key")
    attribute.Value = "chartBlockSize"
    ele4.Attributes.Append(attribute)
    attribute = xmlDoc.CreateAttribute("value")
    attribute.Value = CStr(View.ChartParam.ChartBlockSize)
    ele4.Attributes.Append(attribute)

    ' Up to 100 charts are written, and the first empty ChartPath ends the list. The ids are
    ' PCH1, PCH2 and so on by position: i = 0 gives PCH1.
    For i = 0 To 99
      If View.ChartParam.ChartProperty(i).ChartPath.Length = 0 Then Exit For

      ele1 = xmlDoc.CreateElement("chart")
      ele2.AppendChild(ele1)

      attribute = xmlDoc.CreateAttribute("id")
      attribute.Value = "PCH" & CStr(i + 1)
      ele1.Attributes.Append(attribute)

      ele3 = xmlDoc.CreateElement("property")
      ele1.AppendChild(ele3)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "chartPath"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.ChartParam.ChartProperty(i).ChartPath
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "title"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.ChartParam.ChartProperty(i).Title
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "width"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      ' Width and height are written without CStr and read back as text.
      attribute.Value = View.ChartParam.ChartProperty(i).Width
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "height"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.ChartParam.ChartProperty(i).Height
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "categories"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.ChartParam.ChartProperty(i).Categories
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "series"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.ChartParam.ChartProperty(i).Series
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "fixed"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = View.ChartParam.ChartProperty(i).Fixed
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "sort"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      ' The numeric chart values go through CStr. On reading, an empty value becomes 0 before
      ' CInt.
      attribute.Value = CStr(View.ChartParam.ChartProperty(i).Sort)
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "enableTotal"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.ChartParam.ChartProperty(i).EnableTotal)
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "categoriesFormat"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.ChartParam.ChartProperty(i).CategoriesFormat)
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "seriesFormat"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.ChartParam.ChartProperty(i).SeriesFormat)
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "dataFormat"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.ChartParam.ChartProperty(i).DataFormat)
      ele4.Attributes.Append(attribute)

      ele4 = xmlDoc.CreateElement("item")
      ele3.AppendChild(ele4)

      attribute = xmlDoc.CreateAttribute("key")
      attribute.Value = "fixedCount"
      ele4.Attributes.Append(attribute)
      attribute = xmlDoc.CreateAttribute("value")
      attribute.Value = CStr(View.ChartParam.ChartProperty(i).FixedCount)
      ele4.Attributes.Append(attribute)

      ' Up to five conditions per chart are written, ending at the first empty Id. The index
      ' attribute is 1-based (j = 0 writes 1), and GetViewParameterData subtracts 1 again.
      For j = 0 To 4
        If View.ChartParam.ChartProperty(i).ChartCondition(j).Id.Length = 0 Then Exit For

        ele3 = xmlDoc.CreateElement("condition")
        ' Each condition is appended to the chart element, beside the chart's property element,
        ' not inside it. The reader looks for condition children of chart.
        ele1.AppendChild(ele3)

        attribute = xmlDoc.CreateAttribute("index")
        attribute.Value = CStr(j + 1)
        ele3.Attributes.Append(attribute)

        ele4 = xmlDoc.CreateElement("item")
        ele3.AppendChild(ele4)

        attribute = xmlDoc.CreateAttribute("key")
        attribute.Value = "id"
        ele4.Attributes.Append(attribute)
        attribute = xmlDoc.CreateAttribute("value")
        attribute.Value = View.ChartParam.ChartProperty(i).ChartCondition(j).Id
        ele4.Attributes.Append(attribute)

        ele4 = xmlDoc.CreateElement("item")
        ele3.AppendChild(ele4)

        attribute = xmlDoc.CreateAttribute("key")
        attribute.Value = "evaluation"
        ele4.Attributes.Append(attribute)
        attribute = xmlDoc.CreateAttribute("value")
        attribute.Value = View.ChartParam.ChartProperty(i).ChartCondition(j).Evaluation
        ele4.Attributes.Append(attribute)

        ele4 = xmlDoc.CreateElement("item")
        ele3.AppendChild(ele4)

        attribute = xmlDoc.CreateAttribute("key")
        attribute.Value = "data"
        ele4.Attributes.Append(attribute)
        attribute = xmlDoc.CreateAttribute("value")
        attribute.Value = View.ChartParam.ChartProperty(i).ChartCondition(j).Data
        ele4.Attributes.Append(attribute)

      Next j
    Next i

    '----------------------------------------------------------------------------
    sw = New System.IO.StringWriter
    xw = New System.Xml.XmlTextWriter(sw)
    xmlDoc.WriteTo(xw)
    Return sw.GetStringBuilder().ToString()
  End Function
  ''' <summary>
  ''' ビューパラメータの取得
  ''' </summary>
  Public Function GetViewParameterData(ByVal Id As Integer, ByVal Data As String) As CommonTypeDef.ViewParamInfo
    ' The result starts from ViewParamInit, and only what the XML supplies is overwritten. The
    ' Catch is empty: any failure stops parsing silently and returns what was read so far.
    ' RtnErrCod is neither reset nor set by this method. An empty Data returns the ViewParamInit
    ' defaults unchanged.
    Dim i As Integer, j As Integer, k As Integer, w As Integer
    Dim work As String, work1 As String, work2 As String, work3 As String
    Dim a As Integer, g As Integer
    Dim ele0 As System.Xml.XmlNode
    Dim ele1 As System.Xml.XmlNode
    Dim ele2 As System.Xml.XmlNode
    Dim ele3 As System.Xml.XmlNode
    Dim Result As CommonTypeDef.ViewParamInfo

    ' A second parser holds the webParam fragment. The main Parser therefore keeps the whole
    ' document for the chartParam lookup that comes after webParam.
    Dim StaticDataParser As XMLParser = New XMLParser

    ' ViewParamInit supplies every default, and also the fixed-size arrays that the webParam and
    ' chart loops below write into by index.
    Result = AppClass.cSub.ViewParamInit
    ' Data must not be Nothing, because its Length is read outside the Try.
    If Data.Length <> 0 Then
      Parser.create(Data)
      Try
        ' viewParam is required. Without it ele0 is Nothing, the attribute access throws, and the
        ' silent Catch returns the defaults unchanged.
        ele0 = Parser.getCDataNode("viewParam")

        For i = 0 To ele0.Attributes.Count - 1
          work = ele0.Attributes.Item(i).Name
          ' mode and outType are matched by name, so attribute order is free. Any mode other than
          ' VIEW gives 0.
          If work.Equals("mode") Then
            work = ele0.Attributes.Item(i).Value
            Select Case work
              Case "VIEW"
                Result.RunOutputMode = 1
              Case Else
                Result.RunOutputMode = 0
            End Select
          End If
          If work.Equals("outType") Then
            work = ele0.Attributes.Item(i).Value
            Select Case work
              Case "PDF"
                Result.RunOutputType = 1
              Case Else
                Result.RunOutputType = 0
            End Select
          End If
        Next i

        ' propertyParam is required too. Its children are treated as items whatever their element
        ' name.
        ele0 = Parser.getCDataNode("propertyParam")
        For i = 0 To ele0.ChildNodes.Count - 1
          ele1 = ele0.ChildNodes.Item(i)

          ' The key and value are reset for each item. An item without a value attribute gets an
          ' empty string, and for a numeric key that makes CInt throw.
          work1 = ""
          work2 = ""
          ' Each item carries a key attribute and a value attribute. Any attribute not named
          ' value is taken as the key, so attribute order does not matter.
          For a = 0 To ele1.Attributes.Count - 1
            work = ele1.Attributes.Item(a).Value
            work3 = ele1.Attributes.Item(a).Name
            If work3 = "value" Then
              work2 = work
            Else
              work1 = work
            End If
          Next a

          ' A key that matches no branch falls through and is ignored, so keys unknown to this
          ' method do no harm.
          work3 = work1
          If work3 = "excel.fileType" Then
            ' ExcelFileType is loaded from the file, but ViewParameterXmlMake writes this key from
            ' the running Excel's mode, not from this field.
            Result.PropertyParam.ExcelFileType = work2
          ElseIf work3 = "comment" Then
            Result.PropertyParam.Comment = work2
          ElseIf work3 = "remapPtn" Then
            Result.PropertyParam.RemapPtn = work2
          ElseIf work3 = "formatFlag" Then
            ' Numeric keys go through CInt. An empty or non-numeric value throws and ends the
            ' whole parse, leaving later keys and the chart block at their defaults.
            ' dbi.limitRow is the only property here that turns an empty value into 0 first.
            Result.PropertyParam.FormatFlag = CInt(work2)
          ElseIf work3 = "bgColorMode" Then
            Result.PropertyParam.BgColorMode = CInt(work2)
          ElseIf work3 = "bgColorModeDBI" Then
            Result.PropertyParam.BgColorModeDBI = CInt(work2)
          ElseIf work3 = "dbi.suppress" Then
            Result.PropertyParam.DBISuppress = CInt(work2)
          ElseIf work3 = "excel.runPtnId" Then
            Result.PropertyParam.ExcelRunPtnId = work2
          ElseIf work3 = "excel.mdiTemplate" Then
            Result.PropertyParam.ExcelMDITemplate = work2
          ElseIf work3 = "excel.dbiTemplate" Then
            Result.PropertyParam.ExcelDBITemplate = work2
          ElseIf work3 = "excel.styleRefMode" Then
            Result.PropertyParam.ExcelStyleRefMode = CInt(work2)
          ElseIf work3 = "pdf.runPtnId" Then
            Result.PropertyParam.PdfRunPtnId = work2
          ElseIf work3 = "pdf.mdiTemplate" Then
            Result.PropertyParam.PdfMDITemplate = work2
          ElseIf work3 = "pdf.dbiTemplate" Then
            Result.PropertyParam.PdfDBITemplate = work2
          ElseIf work3 = "pdf.upwd" Then
            Result.PropertyParam.PdfUpwd = work2
          ElseIf work3 = "pdf.spwd" Then
            Result.PropertyParam.PdfSpwd = work2
          ElseIf work3 = "pdf.fontSize" Then
            Result.PropertyParam.PdfFontSize = work2
          ElseIf work3 = "pdf.fontType" Then
            Result.PropertyParam.PdfFontType = work2
          ElseIf work3 = "pdf.mdi.rowSize" Then
            Result.PropertyParam.PdfMDIRowSize = work2
          ElseIf work3 = "pdf.mdi.colSumSize" Then
            Result.PropertyParam.PdfMDIColSumSize = work2
          ElseIf work3 = "pdf.dbi.strSize" Then
            Result.PropertyParam.PdfDBIStrSize = work2
          ElseIf work3 = "pdf.dbi.numSize" Then
            Result.PropertyParam.PdfDBINumSize = work2
          ElseIf work3 = "pdf.leftTrim" Then
            Result.PropertyParam.PdfLeftTrim = CInt(work2)
          ElseIf work3 = "dbi.lineNumber" Then
            Result.PropertyParam.DBILineNumber = CInt(work2)
          ElseIf work3 = "bgColor.Template" Then
            Result.PropertyParam.BgColorTemplate = work2
          ElseIf work3 = "mdi.rowValign" Then
            Result.PropertyParam.MDIRowValign = CInt(work2)
          ElseIf work3 = "mdi.rowAlign" Then
            Result.PropertyParam.MDIRowAlign = CInt(work2)
          ElseIf work3 = "mdi.colAlign" Then
            Result.PropertyParam.MDIColAlign = CInt(work2)
          ElseIf work3 = "mdi.sumAlign" Then
            Result.PropertyParam.MDISumAlign = CInt(work2)
          ElseIf work3 = "mdi.rowTTLAlign" Then
            Result.PropertyParam.MDIRowTTLAlign = CInt(work2)
          ElseIf work3 = "mdi.colTTLAlign" Then
            Result.PropertyParam.MDIColTTLAlign = CInt(work2)
          ElseIf work3 = "mdi.sumTTLAlign" Then
            Result.PropertyParam.MDISumTTLAlign = CInt(work2)
          ElseIf work3 = "mdi.rowTotalAlign" Then
            Result.PropertyParam.MDIRowTotalAlign = CInt(work2)
          ElseIf work3 = "mdi.colTotalAlign" Then
            Result.PropertyParam.MDIColTotalAlign = CInt(work2)
          ElseIf work3 = "mdi.rowAllTotalAlign" Then
            Result.PropertyParam.MDIRowAllTotalAlign = CInt(work2)
          ElseIf work3 = "mdi.colAllTotalAlign" Then
            Result.PropertyParam.MDIColAllTotalAlign = CInt(work2)
          ElseIf work3 = "nullCode" Then
            Result.PropertyParam.NullCode = work2
          ElseIf work3 = "windowFrame" Then
            Result.PropertyParam.WindowFrame = CInt(work2)
          ElseIf work3 = "displayTitle" Then
            Result.PropertyParam.DisplayTitle = CInt(work2)
          ElseIf work3 = "displaySearch" Then
            Result.PropertyParam.DisplaySearch = CInt(work2)
          ElseIf work3 = "dbi.limitRow" Then
            If work2.Length = 0 Then work2 = "0"
            Result.PropertyParam.DBILimitRow = CInt(work2)
          ElseIf work3 = "mdi.grpSuppMode" Then
            Result.PropertyParam.MDIGrpSuppMode = CInt(work2)
          End If
        Next i

        If Id = 0 Then
          ' getCDataXml returns the webParam markup, and StaticDataParser parses only that. row,
          ' column and sum are therefore looked up inside webParam and nowhere else in the
          ' document.
          StaticDataParser.create(Parser.getCDataXml("webParam"))

          ' row, column and sum must all exist inside webParam. A missing one leaves ele0 as
          ' Nothing, and the silent Catch ends the parse.
          ele0 = StaticDataParser.getCDataNode("row")
          ' Entries are stored by position i, not by their id. An entry past the end of the
          ' arrays from ViewParamInit throws and ends the parse.
          For i = 0 To ele0.ChildNodes.Count - 1
            ele1 = ele0.ChildNodes.Item(i)

            For a = 0 To ele1.Attributes.Count - 1
              work = ele1.Attributes.Item(a).Value
              work1 = ele1.Attributes.Item(a).Name
              If work1 = "id" Then
                ' The id goes through CInt. A non-numeric id throws and ends the parse, and later
                ' entries and the charts keep their defaults.
                Result.WebParam.RowFormat(i).Id = CInt(work)
              ElseIf work1 = "bgcolor" Then
                Result.WebParam.RowFormat(i).BgColor = work
              ElseIf work1 = "format" Then
                Result.WebParam.RowFormat(i).Format = work
              End If
            Next a
          Next i

          ele0 = StaticDataParser.getCDataNode("column")
          For i = 0 To ele0.ChildNodes.Count - 1
            ele1 = ele0.ChildNodes.Item(i)

            For a = 0 To ele1.Attributes.Count - 1
              work = ele1.Attributes.Item(a).Value
              work1 = ele1.Attributes.Item(a).Name
              If work1 = "id" Then
                Result.WebParam.ColFormat(i).Id = CInt(work)
              ElseIf work1 = "bgcolor" Then
                Result.WebParam.ColFormat(i).BgColor = work
              ElseIf work1 = "format" Then
                Result.WebParam.ColFormat(i).Format = work
              End If
            Next a
          Next i

          ele0 = StaticDataParser.getCDataNode("sum")
          For i = 0 To ele0.ChildNodes.Count - 1
            ele1 = ele0.ChildNodes.Item(i)

            For a = 0 To ele1.Attributes.Count - 1
              work = ele1.Attributes.Item(a).Value
              work1 = ele1.Attributes.Item(a).Name
              If work1 = "id" Then
                Result.WebParam.SumFormat(i).Id = CInt(work)
              ElseIf work1 = "bgcolor" Then
                Result.WebParam.SumFormat(i).BgColor = work
              ElseIf work1 = "format" Then
                Result.WebParam.SumFormat(i).Format = work
              End If
            Next a
          Next i
        End If

        '-----------------------------------------------------------------
        'グラフパラメータの解析
        ele0 = Parser.getCDataNode("chartParam")

        ' g counts chart elements in document order, and each chart fills ChartProperty(g). The
        ' PCH id attribute is read into work but not used for placement, so the charts must
        ' appear in the order they should load.
        g = 0
        ' Children are dispatched by name. property holds the chart-wide settings, and each chart
        ' element fills the next ChartProperty slot.
        For i = 0 To ele0.ChildNodes.Count - 1
          ele1 = ele0.ChildNodes.Item(i)

          Select Case ele1.Name()
            Case "property"
              For j = 0 To ele1.ChildNodes.Count - 1
                ele2 = ele1.ChildNodes.Item(j)

                work1 = "" : work2 = ""
                For a = 0 To ele2.Attributes.Count - 1
                  work = ele2.Attributes.Item(a).Value
                  work3 = ele2.Attributes.Item(a).Name
                  If work3 = "value" Then
                    ' Only in the chartParam property block does an empty value become 0 before
                    ' CInt.
                    If work.Length = 0 Then work = "0"
                    work2 = work
                  Else
                    work1 = work
                  End If
                Next a

                work3 = work1
                If work3 = "chartBlock" Then
                  Result.ChartParam.ChartBlock = CInt(work2)
                ElseIf work3 = "chartBlockSize" Then
                  Result.ChartParam.ChartBlockSize = CInt(work2)
                End If
              Next j

            Case "chart"
              ' The first attribute of the chart is read without a name check. A chart element
              ' with no attributes throws and ends the parse.
              work = ele1.Attributes.Item(0).Value
              For j = 0 To ele1.ChildNodes.Count - 1
                ele2 = ele1.ChildNodes.Item(j)

                Select Case ele2.Name()
                  Case "property"
                    ' Chart properties use the same key and value pairing as propertyParam. Any
                    ' attribute not named value is the key.
                    For k = 0 To ele2.ChildNodes.Count - 1
                      ele3 = ele2.ChildNodes.Item(k)

                      work1 = "" : work2 = ""
                      For a = 0 To ele3.Attributes.Count - 1
                        work = ele3.Attributes.Item(a).Value
                        work3 = ele3.Attributes.Item(a).Name
                        If work3 = "value" Then
                          work2 = work
                        Else
                          work1 = work
                        End If
                      Next a

                      work3 = work1
                      If work3 = "chartPath" Then
                        Result.ChartParam.ChartProperty(g).ChartPath = work2
                      ElseIf work3 = "title" Then
                        Result.ChartParam.ChartProperty(g).Title = work2
                      ElseIf work3 = "width" Then
                        Result.ChartParam.ChartProperty(g).Width = work2
                      ElseIf work3 = "height" Then
                        Result.ChartParam.ChartProperty(g).Height = work2
                      ElseIf work3 = "categories" Then
                        Result.ChartParam.ChartProperty(g).Categories = work2
                      ElseIf work3 = "series" Then
                        Result.ChartParam.ChartProperty(g).Series = work2
                      ElseIf work3 = "fixed" Then
                        Result.ChartParam.ChartProperty(g).Fixed = work2
                      ElseIf work3 = "sort" Then
                        ' Each numeric chart property also turns an empty value into 0 before
                        ' CInt, so an empty sort reads as 0 instead of failing.
                        If work2.Length = 0 Then work2 = "0"
                        Result.ChartParam.ChartProperty(g).Sort = CInt(work2)
                      ElseIf work3 = "enableTotal" Then
                        If work2.Length = 0 Then work2 = "0"
                        Result.ChartParam.ChartProperty(g).EnableTotal = CInt(work2)
                      ElseIf work3 = "categoriesFormat" Then
                        If work2.Length = 0 Then work2 = "0"
                        Result.ChartParam.ChartProperty(g).CategoriesFormat = CInt(work2)
                      ElseIf work3 = "seriesFormat" Then
                        If work2.Length = 0 Then work2 = "0"
                        Result.ChartParam.ChartProperty(g).SeriesFormat = CInt(work2)
                      ElseIf work3 = "dataFormat" Then
                        If work2.Length = 0 Then work2 = "0"
                        Result.ChartParam.ChartProperty(g).DataFormat = CInt(work2)
                      ElseIf work3 = "fixedCount" Then
                        If work2.Length = 0 Then work2 = "0"
                        Result.ChartParam.ChartProperty(g).FixedCount = CInt(work2)
                      End If
                    Next k

                  Case "condition"
                    ' The first attribute of the condition is taken as its index, whatever its
                    ' name.
                    work = ele2.Attributes.Item(0).Value
                    ' index is 1-based in the XML: index 1 fills ChartCondition(0). An index of
                    ' 0 or a non-numeric index throws and ends the parse.
                    w = CInt(work) - 1

                    For k = 0 To ele2.ChildNodes.Count - 1
                      ele3 = ele2.ChildNodes.Item(k)

                      work1 = "" : work2 = ""
                      For a = 0 To ele3.Attributes.Count - 1
                        work = ele3.Attributes.Item(a).Value
                        work3 = ele3.Attributes.Item(a).Name
                        If work3 = "value" Then
                          work2 = work
                        Else
                          work1 = work
                        End If
                      Next a

                      work3 = work1
                      If work3 = "id" Then
                        ' w comes from the index attribute, not from the condition's position, so
                        ' conditions may appear in any order. An index beyond the ChartCondition
                        ' array throws.
                        Result.ChartParam.ChartProperty(g).ChartCondition(w).Id = work2
                      ElseIf work3 = "evaluation" Then
                        Result.ChartParam.ChartProperty(g).ChartCondition(w).Evaluation = work2
                      ElseIf work3 = "data" Then
                        Result.ChartParam.ChartProperty(g).ChartCondition(w).Data = work2
                      End If
                    Next k
                End Select
              Next j

              ' g advances once per chart element, after all its children. A chart past the end of
              ' ChartProperty throws when its first property or condition is stored.
              g = g + 1
          End Select
        Next i
      Catch ex As Exception
      End Try
    End If
    ' This runs after the Try whether or not parsing failed, because the Catch swallows every
    ' exception.
    StaticDataParser.Dispose()

    ' The result is returned whether parsing finished or stopped early, so callers cannot tell a
    ' partial read from a full one through this value.
    Return Result
  End Function
  ''' <summary>
  ''' GUIDEパターン取得（表示名，説明）
  ''' </summary>
  Public Function GuideDataXmlReadList(ByVal Id As Integer, ByVal Data As String) As ArrayList
    ' Field has six slots, and each starts as the marker string. The marker does two jobs: a
    ' slot still holding it ends the record, and it also separates fields in the output string.
    Dim Field As String() = New String(5) {}
    Dim work As String, rslt As String
    Dim i As Integer, j As Integer
    Dim ele As System.Xml.XmlNode
    Dim ListNode As System.Xml.XmlNodeList
    Dim Result As ArrayList

    ' Every slot starts as the marker. Slots that the chosen Id never writes keep the marker for
    ' every item.
    For i = 0 To UBound(Field)
      Field(i) = "*@/-*"
    Next i
    xmRtnErrCod = ""

    rslt = ""
    Result = New ArrayList
    Result.Clear()

    If Data.Length <> 0 Then
      Parser.create(Data)
      Try
        ' Each item element gives one entry in the result, in document order.
        ListNode = Parser.getCDataNodeList("item")
        For j = 0 To ListNode.Count - 1
          ele = ListNode.Item(j)
          If ele IsNot Nothing Then
            ' Id selects which attributes fill the leading slots. 1 uses description and
            ' comment. 2 uses category, description and format. 3 uses id and title. 9 uses id
            ' and description. Slots the chosen Id does not use keep the marker, so the join
            ' stops after the last filled slot.
            Select Case Id
              Case 1
                ' For Id 1, description goes first and comment second. A missing attribute leaves
                ' its slot empty, but the slot still joins. Example: description X with no comment
                ' gives X followed by the marker and nothing after it.
                Field(0) = ""
                Field(1) = ""
                For i = 0 To ele.Attributes.Count - 1
                  work = ele.Attributes.Item(i).Value
                  Select Case ele.Attributes.Item(i).Name
                    Case "description"
                      Field(0) = work
                    Case "comment"
                      Field(1) = work
                  End Select
                Next i
              Case 2
                ' Id 2 fills three slots, so every entry has exactly two separators, even when
                ' some attributes are missing.
                Field(0) = "" : Field(1) = "" : Field(2) = ""
                For i = 0 To ele.Attributes.Count - 1
                  work = ele.Attributes.Item(i).Value
                  Select Case ele.Attributes.Item(i).Name
                    Case "category"
                      Field(0) = work
                    Case "description"
                      Field(1) = work
                    Case "format"
                      Field(2) = work
                  End Select
                Next i
              Case 3
                Field(0) = ""
                Field(1) = ""
                For i = 0 To ele.Attributes.Count - 1
                  work = ele.Attributes.Item(i).Value
                  Select Case ele.Attributes.Item(i).Name
                    Case "id"
                      Field(0) = work
                    Case "title"
                      Field(1) = work
                  End Select
                Next i
              Case 9
                Field(0) = ""
                Field(1) = ""
                For i = 0 To ele.Attributes.Count - 1
                  work = ele.Attributes.Item(i).Value
                  Select Case ele.Attributes.Item(i).Name
                    Case "id"
                      Field(0) = work
                    Case "description"
                      Field(1) = work
                  End Select
                Next i
            End Select
          End If

          ' Example for Id 3 with id P1 and title Sales: the result is P1, then the marker, then
          ' Sales. With an Id outside 1, 2, 3 and 9, the first slot still holds the marker, so
          ' every entry is an empty string. An attribute value equal to the marker also ends the
          ' record at that slot.
          For i = 0 To UBound(Field)
            ' Slots are filled from index 0 upward, so the first slot still holding the marker
            ' marks the end of the used range.
            If Field(i).Equals("*@/-*") Then Exit For
            ' The separator goes before every slot after the first, even an empty one, so the
            ' number of fields stays fixed for a given Id.
            If i <> 0 Then rslt = rslt & "*@/-*"
            rslt = rslt & Field(i)
          Next i
          Result.Add(rslt)
          rslt = ""
        Next j
      Catch ex As Exception
        xmRtnErrCod = "ReadError1"
        MsgBox(AppClass.cSub.GetDrsumString("MSG_289"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
        ' On failure the list is cleared, so callers get either every item or none.
        Result.Clear()
      End Try
    End If
    ' After a failure this is the same list, emptied by the Catch. On success it holds one string
    ' per item.
    GuideDataXmlReadList = Result
  End Function
  ''' <summary>
  ''' GUIDEパターン全取得
  ''' </summary>
  Public Sub GuideDataXmlReadListAll(ByVal Data As String)
    ' Each data element holds one pattern list, and its first attribute names the AppClass.cSub
    ' list that receives it. Data elements with any other name are parsed and dropped.
    Dim Field As String() = New String(3) {}
    Dim work As String, rslt As String
    Dim i As Integer, j As Integer, k As Integer
    Dim ele As System.Xml.XmlNode
    Dim ListNode As System.Xml.XmlNodeList
    Dim ListItem As System.Xml.XmlNodeList
    Dim result As ArrayList

    ' Four slots start as the marker. Only the first two are ever replaced, so slots 2 and 3
    ' always end the join.
    For i = 0 To UBound(Field)
      Field(i) = "*@/-*"
    Next i
    xmRtnErrCod = ""

    rslt = ""
    result = New ArrayList
    result.Clear()

    If Data.Length <> 0 Then
      Parser.create(Data)
      Try
        ' Each data element is handled on its own, and its item children make up one pattern list.
        ListNode = Parser.getCDataNodeList("data")

        For j = 0 To ListNode.Count - 1
          ListItem = ListNode.Item(j).ChildNodes
          ' result and rslt are cleared for each data element, so every list starts empty.
          result.Clear()
          rslt = ""

          For k = 0 To ListItem.Count - 1
            ele = ListItem.Item(k)
            If ele IsNot Nothing Then
              ' Only two slots are filled: id first, then title or format. If an item has both,
              ' the one later in attribute order wins. Slots 2 and 3 keep the marker, so each
              ' entry joins at most two fields.
              Field(0) = "" : Field(1) = ""
              For i = 0 To ele.Attributes.Count - 1
                work = ele.Attributes.Item(i).Value
                Select Case ele.Attributes.Item(i).Name
                  Case "id"
                    Field(0) = work
                  Case "title"
                    Field(1) = work
                  Case "format"
                    Field(1) = work
                End Select
              Next i
            End If

            ' Example: an item with id P1 and title T gives P1, then the marker, then T. An item
            ' with neither attribute gives the marker between two empty strings.
            For i = 0 To UBound(Field)
              If Field(i).Equals("*@/-*") Then Exit For
              If i <> 0 Then rslt = rslt & "*@/-*"
              rslt = rslt & Field(i)
            Next i
            result.Add(rslt)
            rslt = ""
          Next k

          ele = ListNode.Item(j)
          ' The target list is chosen from the data element's first attribute, whatever its name.
          ' A data element with no attributes throws here, after its items were joined.
          work = ele.Attributes.Item(0).Value
          Select Case work
            Case "PDFMDI"
              ' New ArrayList(result) copies the entries. The copy is needed because result is
              ' cleared and refilled for the next data element.
              AppClass.cSub.GuidePtnPdfMdiList = New ArrayList(result)
            Case "PDFDBI"
              AppClass.cSub.GuidePtnPdfDbiList = New ArrayList(result)
            Case "EXCEL"
              AppClass.cSub.GuidePtnExcelList = New ArrayList(result)
            Case "BGCOLOR"
              AppClass.cSub.GuidePtnBgColorList = New ArrayList(result)
            Case "REMAP"
              AppClass.cSub.GuidePtnRemapList = New ArrayList(result)
            Case "PDFFONT"
              AppClass.cSub.GuidePtnPdfFontList = New ArrayList(result)
            Case "TYPE"
              AppClass.cSub.GuideTypeDefaultFormatList = New ArrayList(result)
            Case "CALCPTN"
              AppClass.cSub.GuideCalcDefaultFormatList = New ArrayList(result)
          End Select
        Next j
      Catch ex As Exception
        ' Lists already assigned for earlier data elements stay replaced after a failure. Only
        ' the list being built is discarded.
        xmRtnErrCod = "ReadError1"
        MsgBox(AppClass.cSub.GetDrsumString("MSG_289"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
        result.Clear()
      End Try
    End If
  End Sub
  ''' <summary>
  ''' ＳＱＬ関数全取得
  ''' </summary>
  Public Function SQLFunctionDataXmlReadList(ByVal Id As Integer, ByVal Data As String) As ArrayList
    ' Field layout: Id 1 uses id, description and description_en. Id 2 uses category,
    ' description and function. Slots left holding the marker end the record, as in
    ' GuideDataXmlReadList.
    Dim Field As String() = New String(5) {}
    Dim work As String, rslt As String
    Dim i As Integer, j As Integer
    Dim ele As System.Xml.XmlNode
    Dim ListNode As System.Xml.XmlNodeList
    Dim Result As ArrayList

    For i = 0 To UBound(Field)
      Field(i) = "*@/-*"
    Next i
    xmRtnErrCod = ""

    rslt = ""
    Result = New ArrayList
    Result.Clear()

    If Data.Length <> 0 Then
      Parser.create(Data)
      Try
        ListNode = Parser.getCDataNodeList("item")
        For j = 0 To ListNode.Count - 1
          ele = ListNode.Item(j)
          If ele IsNot Nothing Then
            ' An Id other than 1 or 2 leaves slot 0 as the marker, so every entry becomes an empty
            ' string.
            Select Case Id
              Case 1
                Field(0) = ""
                Field(1) = ""
                ' For Id 1, slot 2 is reset to the marker, so description_en is joined only when
                ' the item has it. Case 2 resets slot 2 to empty, so it always joins three fields.
                Field(2) = "*@/-*"
                For i = 0 To ele.Attributes.Count - 1
                  work = ele.Attributes.Item(i).Value
                  Select Case ele.Attributes.Item(i).Name
                    Case "id"
                      Field(0) = work
                    Case "description"
                      Field(1) = work     'クエリ名称
                    ' description_en fills the third slot. Only then does an Id 1 entry grow to
                    ' three fields.
                    Case "description_en"
                      Field(2) = work     'クエリ説明
                  End Select
                Next i
              Case 2
                Field(0) = "" : Field(1) = "" : Field(2) = ""
                For i = 0 To ele.Attributes.Count - 1
                  work = ele.Attributes.Item(i).Value
                  Select Case ele.Attributes.Item(i).Name
                    Case "category"
                      Field(0) = work
                    Case "description"
                      Field(1) = work
                    Case "function"
                      Field(2) = work
                  End Select
                Next i
            End Select
          End If

          For i = 0 To UBound(Field)
            If Field(i).Equals("*@/-*") Then Exit For
            ' A separator is added only once rslt is non-empty, unlike GuideDataXmlReadList.
            ' Empty leading fields therefore leave no placeholder: an id of "" with description
            ' X gives just X.
            If rslt.Length <> 0 Then rslt = rslt & "*@/-*"
            rslt = rslt & Field(i)
          Next i
          Result.Add(rslt)
          rslt = ""
        Next j
      Catch ex As Exception
        xmRtnErrCod = "ReadError1"
        MsgBox(AppClass.cSub.GetDrsumString("MSG_290"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
        ' On failure the list is cleared, so callers get either every item or none.
        Result.Clear()
      End Try
    End If
    ' The same list is returned on success and on failure. After a failure it is empty and
    ' RtnErrCod is ReadError1.
    SQLFunctionDataXmlReadList = Result
  End Function
  ''' <summary>
  ''' インタフェース：リソースの開放
  ''' </summary>
  Public Sub Dispose() Implements System.IDisposable.Dispose
    ' Only the parser is released here. The XmlDocument stays with the instance until it is
    ' collected.
    Parser.Dispose()
  End Sub
End Class
