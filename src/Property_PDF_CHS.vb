' Presents the current document's PDF output settings in a property grid under Chinese category
' and display labels, each property backed by a private string field. DocumentLoad fills the
' fields from appclass.cNowDoc, grid edits go through the properties, and DocumentSave pushes the
' fields back into the same document; Clear sets defaults instead of loading. Template, font and
' background choices are converted by PropertyUtility in both directions, whereas left-trim and
' row-number settings stay in stored form and are converted only when the grid reads or writes
' them.
Imports System.ComponentModel

<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_PDF_CHS

  'PDF
  Private appclass As AddinDatalizerClass
  ''' <summary>
  ''' Built in the constructor from the same add-in object; every conversion in the accessors, load,
  ''' save and Clear goes through this one instance.
  ''' </summary>
  Private proutil As PropertyUtility

  Private cmPdfMDITemplate As String
  Private cmPdfDBITemplate As String
  Private cmPdfUpwd As String
  Private cmPdfSpwd As String

  Private cmPdfFontSize As String
  Private cmPdfFontType As String
  Private cmPdfBgColorTemplate As String
  ''' <summary>
  ''' Unlike most fields, this one and cmPdfDBILineNumber hold the value as the document stores it,
  ''' and their properties translate it to and from list text.
  ''' </summary>
  Private cmPdfLeftTrim As String

  Private cmPdfMDIRowSize As String
  Private cmPdfMDIColSumSize As String
  Private cmPdfDBIStrSize As String
  Private cmPdfDBINumSize As String
  Private cmPdfDBILineNumber As String

  '初期処理
  Public Sub New(ByVal app As AddinDatalizerClass)
    ' Until DocumentLoad or Clear assigns them, the fields are Nothing, so the password getters,
    ' which read Length, need one of those calls first.
    appclass = app
    proutil = New PropertyUtility(app)
  End Sub

  <[ReadOnly](False)> _
  <PropertyDisplayName("A 指定模板 - 交叉统计用")> _
  <Category("PDF输出设置")> _
  <TypeConverter(GetType(TypeConverter_PdfMdiTempList))> _
  <Description("")> _
  Public Property PdfMDITemplate() As String
    Get
      Return cmPdfMDITemplate
    End Get
    Set(ByVal Value As String)
      cmPdfMDITemplate = Value
    End Set
  End Property

  <TypeConverter(GetType(TypeConverter_PdfDbiTempList))> _
  <Category("PDF输出设置")> _
  <PropertyDisplayName("B 指定模板 - 明细一览用")> _
  <[ReadOnly](False)> _
  <Description("")> _
  Public Property PdfDBITemplate() As String
    Get
      Return cmPdfDBITemplate
    End Get
    Set(ByVal Value As String)
      cmPdfDBITemplate = Value
    End Set
  End Property


  <[ReadOnly](False)> _
  <Category("PDF输出设置")> _
  <Description("")> _
  <PropertyDisplayName("C 用户密码")> _
  Public Property PdfUpwd() As String
    Get
      ' The grid only ever sees seven asterisks for a set password, regardless of its real length,
      ' or empty text when none is set; whatever is assigned is kept unchanged, and PdfSpwd works
      ' the same way.
      If cmPdfUpwd.Length > 0 Then
        Return "*******"
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      cmPdfUpwd = Value
    End Set
  End Property

  <[ReadOnly](False)> _
  <PropertyDisplayName("D 限制操作用密码")> _
  <Category("PDF输出设置")> _
  <Description("")> _
  Public Property PdfSpwd() As String
    Get
      If cmPdfSpwd.Length > 0 Then
        Return "*******"
      Else
        Return ""
      End If
    End Get
    Set(ByVal Value As String)
      cmPdfSpwd = Value
    End Set
  End Property


  <[ReadOnly](False)> _
  <Description("")> _
  <PropertyDisplayName("E 统计表字体大小")> _
  <Category("PDF输出设置")> _
  Public Property PdfFontSize() As String
    Get
      Return cmPdfFontSize
    End Get
    Set(ByVal Value As String)
      cmPdfFontSize = Value
    End Set
  End Property

  <PropertyDisplayName("F 统计表字体")> _
  <Category("PDF输出设置")> _
  <[ReadOnly](False)> _
  <TypeConverter(GetType(TypeConverter_PdfFontList))> _
  <Description("")> _
  Public Property PdfFontType() As String
    Get
      Return cmPdfFontType
    End Get
    Set(ByVal Value As String)
      cmPdfFontType = Value
    End Set
  End Property


  <PropertyDisplayName("G 背景模式")> _
  <TypeConverter(GetType(TypeConverter_PdfBgColorList))> _
  <Category("PDF输出设置")> _
  <Description("")> _
  <[ReadOnly](False)> _
  Public Property PdfBgColorTemplate() As String
    Get
      Return cmPdfBgColorTemplate
    End Get
    Set(ByVal Value As String)
      cmPdfBgColorTemplate = Value
    End Set
  End Property

  <PropertyDisplayName("H 左对齐时在前面输出空格")> _
  <Category("PDF输出设置")> _
  <[ReadOnly](False)> _
  <TypeConverter(GetType(TypeConverter01))> _
  <Description("")> _
  Public Property PdfLeftTrim() As String
    Get
      ' Stored value to list text on read, list text to stored value on write; if the two utility
      ' calls did not mirror each other, a read followed by a write would alter the setting.
      ' PdfDBILineNumber uses the same scheme.
      Return proutil.GetPdfLeftTrimToName(cmPdfLeftTrim)
    End Get
    Set(ByVal Value As String)
      cmPdfLeftTrim = proutil.GetPdfLeftTrimToIndex(Value)
    End Set
  End Property

  <[ReadOnly](False)> _
  <Description("")> _
  <PropertyDisplayName("I 交叉统计用 - 输出大小固定（行项目）")> _
  <Category("PDF输出设置")> _
  Public Property PdfMDIRowSize() As String
    Get
      Return cmPdfMDIRowSize
    End Get
    Set(ByVal Value As String)
      cmPdfMDIRowSize = Value
    End Set
  End Property


  <[ReadOnly](False)> _
  <PropertyDisplayName("J 交叉统计用－输出大小固定（列，统计项目）")> _
  <Category("PDF输出设置")> _
  <Description("")> _
  Public Property PdfMDIColSumSize() As String
    Get
      Return cmPdfMDIColSumSize
    End Get
    Set(ByVal Value As String)
      cmPdfMDIColSumSize = Value
    End Set
  End Property

  <Description("")> _
  <Category("PDF输出设置")> _
  <PropertyDisplayName("K 明细一览表用－输出大小固定（字符串项目）")> _
  <[ReadOnly](False)> _
  Public Property PdfDBIStrSize() As String
    Get
      Return cmPdfDBIStrSize
    End Get
    Set(ByVal Value As String)
      cmPdfDBIStrSize = Value
    End Set
  End Property


  <PropertyDisplayName("L 明细一览表用－输出大小固定（数值项目）")> _
  <[ReadOnly](False)> _
  <Description("")> _
  <Category("PDF输出设置")> _
  Public Property PdfDBINumSize() As String
    Get
      Return cmPdfDBINumSize
    End Get
    Set(ByVal Value As String)
      cmPdfDBINumSize = Value
    End Set
  End Property

  <Category("PDF输出设置")> _
  <TypeConverter(GetType(TypeConverter02))> _
  <[ReadOnly](False)> _
  <PropertyDisplayName("M 在Drill-through时显示行号")> _
  <Description("")> _
  Public Property PdfDBILineNumber() As String
    Get
      Return proutil.GetPdfDBILineNumberToName(cmPdfDBILineNumber)
    End Get
    Set(ByVal Value As String)
      cmPdfDBILineNumber = proutil.GetPdfDBILineNumberToIndex(Value)
    End Set
  End Property

  '-----------------------------------document操作－
  'ＰＤＦデータをドキュメントから取り出し設定に保管
  '
  '---------------------------------------------------------------------------
  '　  機能： ドキュメントからプロパティにデータコピー
  '---------------------------------------------------------------------------
  '
  Public Sub DocumentLoad()

    ' Passing 1 selects the reading direction of the utility conversions; DocumentSave uses 0 with
    ' the same methods to turn the edited values back.
    cmPdfMDITemplate = proutil.GetPdfMDITemplate(1, appclass.cNowDoc.GetPdfMDITemplate())
    cmPdfDBITemplate = proutil.GetPdfDBITemplate(1, appclass.cNowDoc.GetPdfDBITemplate())

    cmPdfUpwd = appclass.cNowDoc.GetPdfUpwd()
    cmPdfSpwd = appclass.cNowDoc.GetPdfSpwd()
    cmPdfFontSize = appclass.cNowDoc.GetPdfFontSize()


    ' When the document has no font type, "0" is written into it before converting, matching the
    ' input Clear gives the same conversion; the document is thus modified during loading.
    If appclass.cNowDoc.GetPdfFontType.Length < 1 Then appclass.cNowDoc.SetPdfFontType("0")
    cmPdfFontType = proutil.GetPdfFontType(1, appclass.cNowDoc.GetPdfFontType())

    cmPdfBgColorTemplate = proutil.GetPdfBgColorTemplate(1, appclass.cNowDoc.GetPdfBgColorTemplate())
    cmPdfLeftTrim = appclass.cNowDoc.GetPdfLeftTrim()

    cmPdfMDIRowSize = appclass.cNowDoc.GetPdfMDIRowSize()
    cmPdfMDIColSumSize = appclass.cNowDoc.GetPdfMDIColSumSize()
    cmPdfDBIStrSize = appclass.cNowDoc.GetPdfDBIStrSize()
    cmPdfDBINumSize = appclass.cNowDoc.GetPdfDBINumSize()
    cmPdfDBILineNumber = appclass.cNowDoc.GetPdfDBILineNumber()

  End Sub
  '---------------------------------------------------------------------------
  '  機能：　保管したデータをドキュメントにコピー
  '          （ファイル保存のため）
  '
  Public Sub DocumentSave()

    appclass.cNowDoc.SetPdfMDITemplate( _
      proutil.GetPdfMDITemplate(0, cmPdfMDITemplate))
    appclass.cNowDoc.SetPdfDBITemplate( _
      proutil.GetPdfDBITemplate(0, cmPdfDBITemplate))

    ' A password is set only when it differs from the document's current one; if "abc" was loaded
    ' and left untouched, both setters are skipped.
    If cmPdfUpwd.Equals(appclass.cNowDoc.GetPdfUpwd()) = False Then
      appclass.cNowDoc.SetPdfUpwd(cmPdfUpwd)
    End If
    If cmPdfSpwd.Equals(appclass.cNowDoc.GetPdfSpwd()) = False Then
      appclass.cNowDoc.SetPdfSpwd(cmPdfSpwd)
    End If

    appclass.cNowDoc.SetPdfFontSize(cmPdfFontSize)

    appclass.cNowDoc.SetPdfFontType( _
     proutil.GetPdfFontType(0, cmPdfFontType))

    appclass.cNowDoc.SetPdfBgColorTemplate( _
      proutil.GetPdfBgColorTemplate(0, cmPdfBgColorTemplate))
    appclass.cNowDoc.SetPdfLeftTrim(cmPdfLeftTrim)

    appclass.cNowDoc.SetPdfMDIRowSize(cmPdfMDIRowSize)
    appclass.cNowDoc.SetPdfMDIColSumSize(cmPdfMDIColSumSize)
    appclass.cNowDoc.SetPdfDBIStrSize(cmPdfDBIStrSize)
    appclass.cNowDoc.SetPdfDBINumSize(cmPdfDBINumSize)
    appclass.cNowDoc.SetPdfDBILineNumber(cmPdfDBILineNumber)

  End Sub
  '---------------------------------------------------------------------------
  '  機能：　テンプレートオープン・クリエイトテンプレート選択時の初期化
  '          （保管データを初期化）
  '
  Public Sub Clear()

    ' Texts become empty, the font type is converted from "0" just as an empty stored type is on
    ' load, and the two stored-form fields take "0".
    cmPdfMDITemplate = ""
    cmPdfDBITemplate = ""

    cmPdfUpwd = ""
    cmPdfSpwd = ""

    cmPdfFontSize = ""
    cmPdfFontType = proutil.GetPdfFontType(1, "0")
    cmPdfBgColorTemplate = ""
    cmPdfLeftTrim = "0"
    cmPdfMDIRowSize = ""
    cmPdfMDIColSumSize = ""
    cmPdfDBIStrSize = ""
    cmPdfDBINumSize = ""
    cmPdfDBILineNumber = "0"

  End Sub

End Class
