''' <summary>
''' Holds five ArrayLists as module-level state shared by the whole program, so a form that reads a
''' list through its property gets the same instance another form filled or replaced. Each list
''' starts as an empty ArrayList, and nothing here adds items, so callers must populate them. A
''' setter swaps the stored reference rather than copying items, so code still holding the old list
''' keeps seeing the old contents.
''' </summary>
Module CommonString
    '----------------------------------------------------------------
    ' PDF出力関連のアクセス元画面である、MDI選択<=>PDFメニュー<=>PDF詳細設定
    ' といった連携を単純化するためのロジックで使用するステートメント情報を配置する。
    ' これはアクセス元としてMDISelectdialogを利用することを前提とした定版に対する
    ' ツギハギ的な実装内容になってしまう。
    ' よって、大幅な見直しが入った場合にはそちらを優先することで廃却されることとする。
    ' 暫定版情報として取り扱うこと。
    '----------------------------------------------------------------
    Private _pdfMditempList As New ArrayList
    Private _pdfDbitempList As New ArrayList
    Private _pdfFormatList As New ArrayList
    Private _pdfBgColorList As New ArrayList
    Private _pdfFontList As New ArrayList

    ''' <summary>
    ''' Assigning Nothing through any of these setters makes later readers get Nothing instead of an
    ''' empty list.
    ''' </summary>
    Public Property PdfMdiTempList() As ArrayList
        Get
            Return _pdfMditempList
        End Get
        Set(ByVal Value As ArrayList)
            _pdfMditempList = Value
        End Set
    End Property

    Public Property PdfDbiTempList() As ArrayList
        Get
            Return _pdfDbitempList
        End Get
        Set(ByVal Value As ArrayList)
            _pdfDbitempList = Value
        End Set
    End Property

    Public Property PdfFormatList() As ArrayList
        Get
            Return _pdfFormatList
        End Get
        Set(ByVal Value As ArrayList)
            _pdfFormatList = Value
        End Set
    End Property

    Public Property PdfBgColorList() As ArrayList
        Get
            Return _pdfBgColorList
        End Get
        Set(ByVal Value As ArrayList)
            _pdfBgColorList = Value
        End Set
    End Property

    Public Property PdfFontList() As ArrayList
        Get
            Return _pdfFontList
        End Get
        Set(ByVal Value As ArrayList)
            _pdfFontList = Value
        End Set
    End Property

End Module
