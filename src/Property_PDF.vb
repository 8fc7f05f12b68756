' Exposes the PDF output settings of the current document as string properties for a property
' grid, with categories, lettered display names and list converters. DocumentLoad copies values
' from appclass.cNowDoc into the private fields, the grid edits them through the properties, and
' DocumentSave writes them back; Clear resets the fields instead of loading. Template, font and
' background values pass through PropertyUtility on both trips, while left-trim and row-number
' values keep their stored form and are converted only in their accessors.
Imports System.ComponentModel

<TypeConverter(GetType(PropertyDisplayConverter))> _
Public Class Property_PDF

  ''' <summary>
  ''' Owner object; its cNowDoc is looked up afresh at each load and save, so both act on whichever
  ''' document is current at that moment.
  ''' </summary>
  Private appclass As AddinDatalizerClass
  Private proutil As PropertyUtility

  Private cmPdfMDITemplate As String
  Private cmPdfDBITemplate As String
  Private cmPdfUpwd As String
  Private cmPdfSpwd As String
  Private cmPdfFontSize As String

  Private cmPdfFontType As String
  Private cmPdfBgColorTemplate As String
  ''' <summary>
  ''' Holds the stored form, like cmPdfDBILineNumber, not the text the grid shows; the matching
  ''' accessors convert on every read and write.
  ''' </summary>
  Private cmPdfLeftTrim As String

  Private cmPdfMDIRowSize As String
  Private cmPdfMDIColSumSize As String
  Private cmPdfDBIStrSize As String
  Private cmPdfDBINumSize As String
  Private cmPdfDBILineNumber As String

  '初期処理
  Public Sub New(ByVal app As AddinDatalizerClass)
    ' Fields stay Nothing until DocumentLoad or Clear runs, so one of them must come before any
    ' read of the password properties, whose getters call Length.
    appclass = app
    proutil = New PropertyUtility(app)
  End Sub

  <Description("")> _
  <Category("PDF Output Settings")> _
  <TypeConverter(GetType(TypeConverter_PdfMdiTempList))> _
  <PropertyDisplayName("A Template File Settings - For Cross-Summary")> _
  <[ReadOnly](False)> _
  Public Property PdfMDITemplate() As String
    Get
      Return cmPdfMDITemplate
    End Get
    Set(ByVal Value As String)
      cmPdfMDITemplate = Value
    End Set
  End Property

  <Description("")> _
  <PropertyDisplayName("B Template File Settings - For Detail List")> _
  <Category("PDF Output Settings")> _
  <TypeConverter(GetType(TypeConverter_PdfDbiTempList))> _
  <[ReadOnly](False)> _
  Public Property PdfDBITemplate() As String
    Get
      Return cmPdfDBITemplate
    End Get
    Set(ByVal Value As String)
      cmPdfDBITemplate = Value
    End Set
  End Property


  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("C User Password")> _
  <[ReadOnly](False)> _
  Public Property PdfUpwd() As String
    Get
      ' Any non-empty password reads as seven asterisks whatever its length, and an empty one as
      ' empty text; the setter stores what it receives verbatim, and PdfSpwd follows the same
      ' rule.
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

  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("D Operation Limit Password")> _
  <[ReadOnly](False)> _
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


  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("E Spreadsheet Font Size")> _
  <[ReadOnly](False)> _
  Public Property PdfFontSize() As String
    Get
      Return cmPdfFontSize
    End Get
    Set(ByVal Value As String)
      cmPdfFontSize = Value
    End Set
  End Property

  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("F Spreadsheet Font Type")> _
  <TypeConverter(GetType(TypeConverter_PdfFontList))> _
  <[ReadOnly](False)> _
  Public Property PdfFontType() As String
    Get
      Return cmPdfFontType
    End Get
    Set(ByVal Value As String)
      cmPdfFontType = Value
    End Set
  End Property


  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("G Background color pattern")> _
  <TypeConverter(GetType(TypeConverter_PdfBgColorList))> _
  <[ReadOnly](False)> _
  Public Property PdfBgColorTemplate() As String
    Get
      Return cmPdfBgColorTemplate
    End Get
    Set(ByVal Value As String)
      cmPdfBgColorTemplate = Value
    End Set
  End Property

  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("H Output Top Blank in Align Left")> _
  <TypeConverter(GetType(TypeConverter01))> _
  <[ReadOnly](False)> _
  Public Property PdfLeftTrim() As String
    Get
      ' GetPdfLeftTrimToName turns the stored value into list text, and the setter maps chosen
      ' text back with GetPdfLeftTrimToIndex; PdfDBILineNumber does the same with its own pair of
      ' calls.
      Return proutil.GetPdfLeftTrimToName(cmPdfLeftTrim)
    End Get
    Set(ByVal Value As String)
      cmPdfLeftTrim = proutil.GetPdfLeftTrimToIndex(Value)
    End Set
  End Property


  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("I Fix Output Size for Cross-Summary (Row Item)")> _
  <[ReadOnly](False)> _
  Public Property PdfMDIRowSize() As String
    Get
      Return cmPdfMDIRowSize
    End Get
    Set(ByVal Value As String)
      cmPdfMDIRowSize = Value
    End Set
  End Property


  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("J Fix Output Size for Cross-Summary (Column, Summary Item)")> _
  <[ReadOnly](False)> _
  Public Property PdfMDIColSumSize() As String
    Get
      Return cmPdfMDIColSumSize
    End Get
    Set(ByVal Value As String)
      cmPdfMDIColSumSize = Value
    End Set
  End Property


  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("K Fix Output Size for Detail List (String Item)")> _
  <[ReadOnly](False)> _
  Public Property PdfDBIStrSize() As String
    Get
      Return cmPdfDBIStrSize
    End Get
    Set(ByVal Value As String)
      cmPdfDBIStrSize = Value
    End Set
  End Property


  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("L Fix Output Size for Detail List (Value Item)")> _
  <[ReadOnly](False)> _
  Public Property PdfDBINumSize() As String
    Get
      Return cmPdfDBINumSize
    End Get
    Set(ByVal Value As String)
      cmPdfDBINumSize = Value
    End Set
  End Property


  <Description("")> _
  <Category("PDF Output Settings")> _
  <PropertyDisplayName("M Display Row Number for Detail List")> _
  <TypeConverter(GetType(TypeConverter02))> _
  <[ReadOnly](False)> _
  Public Property PdfDBILineNumber() As String
    Get
      Return proutil.GetPdfDBILineNumberToName(cmPdfDBILineNumber)
    End Get
    Set(ByVal Value As String)
      cmPdfDBILineNumber = proutil.GetPdfDBILineNumberToIndex(Value)
    End Set
  End Property

  '-----------------------------------document操作－
  '
  Public Sub DocumentLoad()

    ' The 1 selects the load direction of each utility conversion; DocumentSave calls the same
    ' methods with 0, so a value converted here goes back through its counterpart.
    cmPdfMDITemplate = proutil.GetPdfMDITemplate(1, appclass.cNowDoc.GetPdfMDITemplate())
    cmPdfDBITemplate = proutil.GetPdfDBITemplate(1, appclass.cNowDoc.GetPdfDBITemplate())

    cmPdfUpwd = appclass.cNowDoc.GetPdfUpwd()
    cmPdfSpwd = appclass.cNowDoc.GetPdfSpwd()
    cmPdfFontSize = appclass.cNowDoc.GetPdfFontSize()


    ' An empty stored font type is first set to "0" in the document itself, so the conversion
    ' below gets the same input Clear uses; this changes the document even if nothing is saved
    ' later.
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

  Public Sub DocumentSave()

    appclass.cNowDoc.SetPdfMDITemplate( _
      proutil.GetPdfMDITemplate(0, cmPdfMDITemplate))
    appclass.cNowDoc.SetPdfDBITemplate( _
      proutil.GetPdfDBITemplate(0, cmPdfDBITemplate))

    ' Passwords are written only when they differ from the document's; loading "abc" and saving
    ' without an edit calls neither setter.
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

  Public Sub Clear()

    ' Resets to an unset state: empty texts, a font type converted from "0" as on loading an empty
    ' one, and "0" in the two fields that keep stored form.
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
