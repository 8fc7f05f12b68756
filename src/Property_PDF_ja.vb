' Holds the PDF output settings of the current document for a property grid, labelled in Japanese
' and grouped under one category. DocumentLoad reads appclass.cNowDoc into the private fields, the
' grid edits them through the properties, and DocumentSave writes them back to that document;
' Clear replaces the loaded values with defaults. Templates, font type and background go through
' PropertyUtility on the way in and out, while left-trim and row-number values are kept as stored
' and converted only inside their property accessors.
Imports System.ComponentModel

<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_PDF_ja

  'PDF
  Private appclass As AddinDatalizerClass
  ''' <summary>
  ''' Conversion helper created in the constructor from the add-in object and shared by the
  ''' accessors, load, save and Clear.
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
  ''' Kept in stored form, like cmPdfDBILineNumber, rather than as the text shown in the grid; the
  ''' property accessors do the translation on each access.
  ''' </summary>
  Private cmPdfLeftTrim As String

  Private cmPdfMDIRowSize As String
  Private cmPdfMDIColSumSize As String
  Private cmPdfDBIStrSize As String
  Private cmPdfDBINumSize As String
  Private cmPdfDBILineNumber As String


  '初期処理
  Public Sub New(ByVal app As AddinDatalizerClass)
    ' All setting fields remain Nothing until DocumentLoad or Clear runs; the password getters
    ' read Length, so one of those calls has to happen before the grid shows them.
    appclass = app
    proutil = New PropertyUtility(app)
  End Sub

  <[ReadOnly](False)> _
  <PropertyDisplayName("A テンプレート指定 - クロス集計用")> _
  <Description("")> _
  <Category("PDF出力設定")> _
  <TypeConverter(GetType(TypeConverter_PdfMdiTempList))> _
  Public Property PdfMDITemplate() As String
    Get
      Return cmPdfMDITemplate
    End Get
    Set(ByVal Value As String)
      cmPdfMDITemplate = Value
    End Set
  End Property

  <Category("PDF出力設定")> _
  <TypeConverter(GetType(TypeConverter_PdfDbiTempList))> _
  <PropertyDisplayName("B テンプレート指定 - 明細表用")> _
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


  <PropertyDisplayName("C ユーザパスワード")> _
  <Category("PDF出力設定")> _
  <[ReadOnly](False)> _
  <Description("")> _
  Public Property PdfUpwd() As String
    Get
      ' A set password always shows as seven asterisks whatever its length, and an unset one as
      ' empty text; the setter keeps the value it is given unchanged, and PdfSpwd behaves
      ' identically.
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
  <Description("")> _
  <PropertyDisplayName("D 操作制限用パスワード")> _
  <Category("PDF出力設定")> _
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
  <Category("PDF出力設定")> _
  <Description("")> _
  <PropertyDisplayName("E 集計表フォントサイズ")> _
  Public Property PdfFontSize() As String
    Get
      Return cmPdfFontSize
    End Get
    Set(ByVal Value As String)
      cmPdfFontSize = Value
    End Set
  End Property

  <TypeConverter(GetType(TypeConverter_PdfFontList))> _
  <PropertyDisplayName("F 集計表フォントタイプ")> _
  <Category("PDF出力設定")> _
  <Description("")> _
  <[ReadOnly](False)> _
  Public Property PdfFontType() As String
    Get
      Return cmPdfFontType
    End Get
    Set(ByVal Value As String)
      cmPdfFontType = Value
    End Set
  End Property


  <PropertyDisplayName("G 背景色パターン")> _
  <Category("PDF出力設定")> _
  <[ReadOnly](False)> _
  <TypeConverter(GetType(TypeConverter_PdfBgColorList))> _
  <Description("")> _
  Public Property PdfBgColorTemplate() As String
    Get
      Return cmPdfBgColorTemplate
    End Get
    Set(ByVal Value As String)
      cmPdfBgColorTemplate = Value
    End Set
  End Property


  <Category("PDF出力設定")> _
  <TypeConverter(GetType(TypeConverter01))> _
  <Description("")> _
  <PropertyDisplayName("H 左揃え時の先頭空白出力")> _
  <[ReadOnly](False)> _
  Public Property PdfLeftTrim() As String
    Get
      ' Reading maps the stored value to list text with GetPdfLeftTrimToName; writing maps chosen
      ' text back with GetPdfLeftTrimToIndex, so the pair must mirror each other for a round trip
      ' to keep the value. PdfDBILineNumber follows the same pattern.
      Return proutil.GetPdfLeftTrimToName(cmPdfLeftTrim)
    End Get
    Set(ByVal Value As String)
      cmPdfLeftTrim = proutil.GetPdfLeftTrimToIndex(Value)
    End Set
  End Property

  <Description("")> _
  <Category("PDF出力設定")> _
  <[ReadOnly](False)> _
  <PropertyDisplayName("I クロス集計用-出力サイズ固定（行項目）")> _
  Public Property PdfMDIRowSize() As String
    Get
      Return cmPdfMDIRowSize
    End Get
    Set(ByVal Value As String)
      cmPdfMDIRowSize = Value
    End Set
  End Property


  <PropertyDisplayName("J クロス集計用-出力サイズ固定（列、集計項目）")> _
  <Category("PDF出力設定")> _
  <[ReadOnly](False)> _
  <Description("")> _
  Public Property PdfMDIColSumSize() As String
    Get
      Return cmPdfMDIColSumSize
    End Get
    Set(ByVal Value As String)
      cmPdfMDIColSumSize = Value
    End Set
  End Property

  <PropertyDisplayName("K 明細表用-出力サイズ固定（文字列項目）")> _
  <[ReadOnly](False)> _
  <Category("PDF出力設定")> _
  <Description("")> _
  Public Property PdfDBIStrSize() As String
    Get
      Return cmPdfDBIStrSize
    End Get
    Set(ByVal Value As String)
      cmPdfDBIStrSize = Value
    End Set
  End Property

  <[ReadOnly](False)> _
  <Description("")> _
  <PropertyDisplayName("L 明細表用-出力サイズ固定（数値項目）")> _
  <Category("PDF出力設定")> _
  Public Property PdfDBINumSize() As String
    Get
      Return cmPdfDBINumSize
    End Get
    Set(ByVal Value As String)
      cmPdfDBINumSize = Value
    End Set
  End Property

  <PropertyDisplayName("M ドリルスルー時の行番号表示")> _
  <[ReadOnly](False)> _
  <TypeConverter(GetType(TypeConverter02))> _
  <Description("")> _
  <Category("PDF出力設定")> _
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

    ' Argument 1 selects the load direction of the utility conversion; DocumentSave passes 0 to
    ' the same methods so edited values return to the document through the opposite conversion.
    cmPdfMDITemplate = proutil.GetPdfMDITemplate(1, appclass.cNowDoc.GetPdfMDITemplate())
    cmPdfDBITemplate = proutil.GetPdfDBITemplate(1, appclass.cNowDoc.GetPdfDBITemplate())

    cmPdfUpwd = appclass.cNowDoc.GetPdfUpwd()
    cmPdfSpwd = appclass.cNowDoc.GetPdfSpwd()
    cmPdfFontSize = appclass.cNowDoc.GetPdfFontSize()

    ' A missing font type is replaced by "0" directly in the document before conversion, giving
    ' the same input Clear converts; loading alone therefore modifies the document.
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

    ' Each password is written only if it differs from the document's value; with "abc" loaded and
    ' unchanged, neither setter runs on save.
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

    ' Sets empty texts, converts "0" for the font type as loading does for an empty stored one,
    ' and puts "0" into both stored-form fields.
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
