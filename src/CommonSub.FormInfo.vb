' Turns display and cell-format settings into tab-separated text, and decides whether a format
' differs from the default, so that the text can be shortened. Dialog position strings are read
' and written through a per-slot work array that falls back to the shared client settings list.
' The class also encodes and decodes pattern-form records with a "*@/-*" marker, and builds
' search-condition strings. Other helpers check input for forbidden tokens, detect overlapping
' aggregation ranges between documents on the same sheet, pick an unused sheet number, and look up
' the executable registered for a file extension.
Imports System.Management

Imports Microsoft.Win32
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel


Partial Public Class CommonSub


#Region "#### 変数　定義 ####"
    '----------------------#### 変数　定義 ####----------------------

#Region "### 定数定義 ###"
    '### 定数定義 ###

#End Region

    '### システム情報　ワーク ###

    '### formInfo ###

#End Region

#Region "#### 書式データの作成、再チェック ####"

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '' 書式データ文字列作成
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function SyoShikiDataEdit(ByVal Id As Integer, ByVal index As Integer, ByVal dispinfo As CommonTypeDef.DispCtlInfo) As String

        ' The result is one of two layouts. The full layout has 45 tab-separated fields: number
        ' format, 8 alignment fields, 10 font fields, 20 border fields, 3 background fields and 3
        ' inspection-background fields. The short layout has 5 fields, so a reader can tell them
        ' apart by counting fields.
        Dim EditData As String = ""

        ' `Or` does not short-circuit, so the default check runs even when Id = 1. Id = 1 forces
        ' the full layout. Otherwise the full layout is written only when the format differs from
        ' the default.
        If SyoShikiDataDefaultCheck(index, dispinfo) = False Or Id = 1 Then
            EditData = EditData & dispinfo.FormSet(index).TNumberFormatLocal
            EditData = EditData & vbTab & dispinfo.FormSet(index).HHorizontalAlignment
            EditData = EditData & vbTab & dispinfo.FormSet(index).HVerticalAlignment
            EditData = EditData & vbTab & dispinfo.FormSet(index).HWrapText
            EditData = EditData & vbTab & dispinfo.FormSet(index).HOrientation
            EditData = EditData & vbTab & dispinfo.FormSet(index).HAddIndent
            EditData = EditData & vbTab & dispinfo.FormSet(index).HIndentLevel
            EditData = EditData & vbTab & dispinfo.FormSet(index).HShrinkToFit
            EditData = EditData & vbTab & dispinfo.FormSet(index).HMergeCells
            '--- フオント ---
            EditData = EditData & vbTab & dispinfo.FormSet(index).Fname
            EditData = EditData & vbTab & dispinfo.FormSet(index).FFontStyle
            EditData = EditData & vbTab & dispinfo.FormSet(index).Fsize
            EditData = EditData & vbTab & dispinfo.FormSet(index).FStrikethrough
            EditData = EditData & vbTab & dispinfo.FormSet(index).FSuperscript
            EditData = EditData & vbTab & dispinfo.FormSet(index).FSubscript
            EditData = EditData & vbTab & dispinfo.FormSet(index).FOutlineFont
            EditData = EditData & vbTab & dispinfo.FormSet(index).FShadow
            EditData = EditData & vbTab & dispinfo.FormSet(index).FUnderline
            EditData = EditData & vbTab & dispinfo.FormSet(index).FColorIndex
            '--- 罫線 ---
            EditData = EditData & vbTab & dispinfo.FormSet(index).KDownLineStyle
            EditData = EditData & vbTab & dispinfo.FormSet(index).KUpLineStyle
            '上
            EditData = EditData & vbTab & dispinfo.FormSet(index).KTopLineStyle
            EditData = EditData & vbTab & dispinfo.FormSet(index).KTopWeight
            EditData = EditData & vbTab & dispinfo.FormSet(index).KTopColorIndex
            '下
            EditData = EditData & vbTab & dispinfo.FormSet(index).KBottomLineStyle
            EditData = EditData & vbTab & dispinfo.FormSet(index).KBottomWeight
            EditData = EditData & vbTab & dispinfo.FormSet(index).KBottomColorIndex
            '右
            EditData = EditData & vbTab & dispinfo.FormSet(index).KRightLineStyle
            EditData = EditData & vbTab & dispinfo.FormSet(index).KRightWeight
            EditData = EditData & vbTab & dispinfo.FormSet(index).KRightColorIndex
            '左
            EditData = EditData & vbTab & dispinfo.FormSet(index).KLeftLineStyle
            EditData = EditData & vbTab & dispinfo.FormSet(index).KLeftWeight
            EditData = EditData & vbTab & dispinfo.FormSet(index).KLeftColorIndex
            '縦横
            EditData = EditData & vbTab & dispinfo.FormSet(index).KVerticalLineStyle
            EditData = EditData & vbTab & dispinfo.FormSet(index).KVerticalWeight
            EditData = EditData & vbTab & dispinfo.FormSet(index).KVerticalColorIndex
            EditData = EditData & vbTab & dispinfo.FormSet(index).KHorizontalLineStyle
            EditData = EditData & vbTab & dispinfo.FormSet(index).KHorizontalWeight
            EditData = EditData & vbTab & dispinfo.FormSet(index).KHorizontalColorIndex
            '--- 背景色 ---
            EditData = EditData & vbTab & dispinfo.FormSet(index).PColorIndex
            EditData = EditData & vbTab & dispinfo.FormSet(index).PPattern
            EditData = EditData & vbTab & dispinfo.FormSet(index).PPatternColorIndex
            '---- 検査背景色 ----
            EditData = EditData & vbTab & dispinfo.FormSet(index).IPColorIndex
            EditData = EditData & vbTab & dispinfo.FormSet(index).IPPattern
            EditData = EditData & vbTab & dispinfo.FormSet(index).IPPatternColorIndex
        Else
            ' Default formats keep only the fields that SyoShikiDataDefaultCheck does not compare:
            ' number format, horizontal alignment and the three inspection-background values.
            EditData = EditData & dispinfo.FormSet(index).TNumberFormatLocal
            EditData = EditData & vbTab & dispinfo.FormSet(index).HHorizontalAlignment
            '---- 検査背景色 ----
            EditData = EditData & vbTab & dispinfo.FormSet(index).IPColorIndex
            EditData = EditData & vbTab & dispinfo.FormSet(index).IPPattern
            EditData = EditData & vbTab & dispinfo.FormSet(index).IPPatternColorIndex
        End If

        SyoShikiDataEdit = EditData

    End Function

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '' 書式がデフォルト設定との差異のチェック
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function SyoShikiDataDefaultCheck(ByVal index As Integer, ByVal dispinfo As CommonTypeDef.DispCtlInfo) As Boolean

        ' Returns True only when every compared property equals its default. Number format,
        ' horizontal alignment and the inspection-background fields are not compared, which is why
        ' SyoShikiDataEdit always writes them.
        Dim retflag As Boolean = False

        With dispinfo.FormSet(index)
            ' Font name and size are compared against the running Excel application's standard
            ' font, and style against sysinfo.FontStyle, so the result depends on the live
            ' application settings. All four outer and both inner borders must be thin, continuous
            ' and automatic-colored, and both diagonals must be absent.
            If .HVerticalAlignment = xlTop AndAlso _
              .HWrapText = False AndAlso _
              .HOrientation = 0 AndAlso _
              .HAddIndent = False AndAlso _
              .HIndentLevel = 0 AndAlso _
              .HShrinkToFit = False AndAlso _
              .HMergeCells = False AndAlso _
              .Fname = AppClass.ThisApplication.StandardFont AndAlso _
              .FFontStyle = sysinfo.FontStyle AndAlso _
              .Fsize = AppClass.ThisApplication.StandardFontSize AndAlso _
              .FStrikethrough = False AndAlso _
              .FSuperscript = False AndAlso _
              .FSubscript = False AndAlso _
              .FOutlineFont = False AndAlso _
              .FShadow = False AndAlso _
              .FUnderline = xlUnderlineStyleNone AndAlso _
              .FColorIndex = xlColorIndexAutomatic AndAlso _
              .KDownLineStyle = xlLineStyleNone AndAlso _
              .KUpLineStyle = xlLineStyleNone AndAlso _
              .KTopLineStyle = xlContinuous AndAlso _
              .KTopWeight = xlThin AndAlso _
              .KTopColorIndex = xlColorIndexAutomatic AndAlso _
              .KBottomLineStyle = xlContinuous AndAlso _
              .KBottomWeight = xlThin AndAlso _
              .KBottomColorIndex = xlColorIndexAutomatic AndAlso _
              .KRightLineStyle = xlContinuous AndAlso _
              .KRightWeight = xlThin AndAlso _
              .KRightColorIndex = xlColorIndexAutomatic AndAlso _
              .KLeftLineStyle = xlContinuous AndAlso _
              .KLeftWeight = xlThin AndAlso _
              .KLeftColorIndex = xlColorIndexAutomatic AndAlso _
              .KVerticalLineStyle = xlContinuous AndAlso _
              .KVerticalWeight = xlThin AndAlso _
              .KVerticalColorIndex = xlColorIndexAutomatic AndAlso _
              .KHorizontalLineStyle = xlContinuous AndAlso _
              .KHorizontalWeight = xlThin AndAlso _
              .KHorizontalColorIndex = xlColorIndexAutomatic AndAlso _
              .PColorIndex = xlColorIndexNone AndAlso _
              .PPattern = -4142 AndAlso _
              .PPatternColorIndex = xlColorIndexNone Then

                retflag = True

            End If
        End With

        SyoShikiDataDefaultCheck = retflag

    End Function

#End Region

#Region "#### パス情報から、ファイル部分のみ取得 ####"

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''  パス情報から、必ずファイル部分のみ取得                     
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function GetPathFromFileName(ByVal fPath As String) As String

        ' Despite its name, this returns the file-name part. For "C:\a\b.xls" the last backslash
        ' is at 5, so Mid from 6 gives "b.xls"; "dir/x.txt" gives "x.txt".
        Dim s As Integer

        GetPathFromFileName = fPath

        ' An empty string is returned unchanged, and so is a string with no separator. A Nothing
        ' argument is not accepted, because Length is read first.
        If fPath.Length <> 0 Then
            '     /, \ 以後の文字列が、ファイル名
            s = InStrRev(fPath, "\")
            If s = 0 Then
                s = InStrRev(fPath, "/")
            End If
            ' The slash is searched only when no backslash exists, so in "a\b/c" the result is
            ' "b/c".
            If s <> 0 Then
                GetPathFromFileName = Mid(fPath, s + 1)
            End If
        End If

    End Function

#End Region

#Region "#### ClientSettings関連、変数取得、設定 ####"

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''  formInfoDef取得                                            
    ''    画面レイアウト順
    ''    0=設定、1=項目一覧、2=詳細設定、3=検索条件
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function GetFormInfoDef(ByVal index As Integer) As String

        ' Index follows the dialog layout order 0 to 3 given in the header; no bounds check is
        ' made here.
        GetFormInfoDef = formInfoDef(index)

    End Function

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''  formInfo取得                                               
    '' 　0=設定、1=項目一覧、2=詳細設定、3=検索条件
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function GetFormInfo(ByVal index As Integer) As String

        ' The work array wins only when its slot is non-empty and SysBookFormInfo is nonzero. In
        ' every other case the value comes from the client settings list at the same index.
        Dim getstr As String = formInfo(index)
        If cClientSettings.Instance.SysBookFormInfo = 0 Then getstr = ""

        If getstr.Length = 0 Then
            'ワーク未設定なら、ClientＳｅｔｔｉｎｇから取得
            Dim das As ArrayList = New ArrayList
            das.Clear()
            ' The settings list replaces the new ArrayList, and its element is converted
            ' implicitly to String.
            das = cClientSettings.Instance.Forminfo
            getstr = das(index)
        End If

        GetFormInfo = getstr

    End Function


    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''  formInfoセット      　　   　　                            
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub SetFormInfo(ByVal index As Integer, ByVal info As String)

        ' Uses the same routing test as GetFormInfo, so a Set followed by a Get on the same index
        ' reads back from the same store.
        Dim setstr As String = formInfo(index)
        If cClientSettings.Instance.SysBookFormInfo = 0 Then setstr = ""

        If setstr.Length = 0 Then
            'ワーク未設定なら、Clientsettingに設定
            Dim das As ArrayList = New ArrayList
            das.Clear()
            das = cClientSettings.Instance.Forminfo
            das(index) = info
            ' The list is assigned back to the Forminfo property so that the property setter runs
            ' after the element change.
            cClientSettings.Instance.Forminfo = das
        Else
            'シート保存あるなら、ワークに設定
            formInfo(index) = info
        End If

    End Sub

    ''' <summary>
    ''' After all work slots are emptied, GetFormInfo and SetFormInfo route every index to the
    ''' client settings until a work slot is filled again.
    ''' </summary>
    Public Sub SetFormInfoReset()

        Dim i As Integer

        For i = 0 To formInfo.Count - 1
            formInfo(i) = ""        'Form位置情報
        Next

    End Sub

    ''' <summary>
    ''' Captures the size and position text of each open dialog through frmUtility.SetFormSize and
    ''' stores it at the matching layout index 0 to 3. Dialogs that were never created are skipped
    ''' and keep their stored value.
    ''' </summary>
    Public Sub SetFormInfoDisplay()

        If AppClass.frmLayoutDialog Is Nothing = False Then
            '設定Form位置　取得
            SetFormInfo(0, AppClass.frmUtility.SetFormSize(AppClass.frmLayoutDialog))
        End If
        If AppClass.frmItemListDialog Is Nothing = False Then
            '項目一覧Form位置　取得
            SetFormInfo(1, AppClass.frmUtility.SetFormSize(AppClass.frmItemListDialog))
        End If
        If AppClass.frmPropertyDialog Is Nothing = False Then
            '詳細設定Form位置　取得
            SetFormInfo(2, AppClass.frmUtility.SetFormSize(AppClass.frmPropertyDialog))
        End If
        If AppClass.frmSearchCondition Is Nothing = False Then
            '検索条件Form位置　取得
            SetFormInfo(3, AppClass.frmUtility.SetFormSize(AppClass.frmSearchCondition))
        End If

    End Sub

#End Region

#Region "#### 文字列に、文字チェック ####"

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''	入力文字列に、指定文字列のチェック
    ''     　Id = 0  チェックだけ、メッセージなし
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function InputDataCheck(ByVal InpData As String, ByVal ChkData As String, ByVal Delimit As String, ByVal Id As Integer) As Boolean

        Dim i As Integer
        Dim chkary() As String
        Dim Yesflag As Boolean = False

        ' ChkData holds candidate tokens joined by Delimit; for example "\,/" with Delimit ","
        ' gives "\" and "/". Input "a/b" fails the first token and matches the second, so the
        ' result is True.
        chkary = Split(ChkData, Delimit)
        For i = 0 To UBound(chkary)
            ' Empty tokens from doubled or trailing delimiters are ignored, because InStr would
            ' treat an empty search string as found.
            If chkary(i).Length <> 0 Then
                If InStr(InpData, chkary(i)) <> 0 Then
                    ' Only Id = 1 shows the message naming the first matching token. Any other Id
                    ' checks silently, and the loop stops at the first hit either way.
                    If Id = 1 Then
                        Call MsgBox(GetDrsumString("MSG_119") & " '" & chkary(i) & "'", MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
                    End If
                    Yesflag = True
                    Exit For
                End If
            End If
        Next
        InputDataCheck = Yesflag

    End Function


#End Region

#Region "#### 集計行範囲重複チェック ####"

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''  集計行範囲の重複チェック
    ''      戻り値：重複あり = True , 重複なし = False
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function SyyukeiMultipleCheck(ByVal Id As Integer, ByVal rdoc As Document) As Boolean

        Dim rtnflag As Boolean = False
        Dim rDocName As String
        Dim rSheetName As String
        Dim iX As Integer
        Dim m_sDocName As String = ""
        Dim doc As Document
        Dim sRange1 As Microsoft.Office.Interop.Excel.Range
        Dim sRange2 As Microsoft.Office.Interop.Excel.Range
        Dim eRange1 As Microsoft.Office.Interop.Excel.Range
        Dim sRow, sCol, eRow, eCol As Integer
        Dim cRowMax, cColumnMax As Integer
        Dim rFlag As Boolean

        ' All cell addresses, for this document and for the others, are resolved on the currently
        ' active sheet, and only their row and column numbers are compared.
        sRange1 = AppClass.ThisApplication.ActiveSheet.Range(rdoc.GetStartkiten)
        sRow = sRange1.Row
        sCol = sRange1.Column
        eRange1 = AppClass.ThisApplication.ActiveSheet.Range(rdoc.GetEndkiten)
        eRow = eRange1.Row
        eCol = eRange1.Column

        '現在指定している明細ブロック範囲
        cRowMax = RowCountMax + 2
        GetDispListIndexId(1, cRowMax, rdoc.GetStartkiten)
        ' The block height starts at RowCountMax + 2 and the width at ColumnCountMax + 1. Each is
        ' replaced by the document's own size when that size is not larger, and a size of 0
        ' becomes 1 so that the Cells offset stays on or past the start cell.
        If rdoc.GetSizeLow <= cRowMax Then
            cRowMax = rdoc.GetSizeLow
            If cRowMax = 0 Then
                cRowMax = 1
            End If
        End If
        cColumnMax = ColumnCountMax + 1
        GetDispListIndexId(2, cColumnMax, rdoc.GetStartkiten)
        If rdoc.GetSizeColumn <= cColumnMax Then
            cColumnMax = rdoc.GetSizeColumn
            If cColumnMax = 0 Then
                cColumnMax = 1
            End If
        End If
        ' Cells is 1-based relative to the start cell. With start B2, cRowMax 3 and cColumnMax 2,
        ' the corner is C4, which is the far corner of the detail block.
        sRange2 = AppClass.ThisApplication.ActiveSheet.Range(rdoc.GetStartkiten).Cells(cRowMax, cColumnMax)

        rDocName = rdoc.GetDspBookName
        rSheetName = rdoc.GetDspSheetName
        ' Only other documents (different DocName) whose displayed book and sheet names equal this
        ' one's are compared.
        For iX = 0 To AppClass.GetDocumentCount() - 1

            doc = AppClass.GetDocument(iX)

            If (rdoc.DocName.Equals(doc.DocName) = False) AndAlso _
                 (rDocName.Equals(doc.GetDspBookName)) AndAlso _
                 (rSheetName.Equals(doc.GetDspSheetName)) Then
                rFlag = False
                ' rFlag is set when this document's start, end or block corner lies inside the
                ' other document's start-to-end rectangle, or when the other document's start lies
                ' inside this document's start-to-end or start-to-corner rectangle.
                sRange1 = AppClass.ThisApplication.ActiveSheet.Range(doc.GetStartkiten)
                eRange1 = AppClass.ThisApplication.ActiveSheet.Range(doc.GetEndkiten)
                '開始単項目状態
                If sRow >= sRange1.Row And sCol >= sRange1.Column And _
                   sRow <= eRange1.Row And sCol <= eRange1.Column Then rFlag = True
                '終了単項目状態
                If eRow >= sRange1.Row And eCol >= sRange1.Column And _
                   eRow <= eRange1.Row And eCol <= eRange1.Column Then rFlag = True
                '開始～終了単項目包含チェック   
                If sRow <= sRange1.Row And sCol <= sRange1.Column And _
                   eRow >= sRange1.Row And eCol >= sRange1.Column Then rFlag = True

                '単項目開始状態
                If sRow >= sRange1.Row And sCol >= sRange1.Column And _
                   sRow <= eRange1.Row And sCol <= eRange1.Column Then rFlag = True
                '単項目終了状態
                If sRange2.Row >= sRange1.Row And sRange2.Column >= sRange1.Column And _
                   sRange2.Row <= eRange1.Row And sRange2.Column <= eRange1.Column Then rFlag = True
                '開始～終了単項目包含チェック   
                If sRow <= sRange1.Row And sCol <= sRange1.Column And _
                   sRange2.Row >= sRange1.Row And sRange2.Column >= sRange1.Column Then rFlag = True

                ' An overlap counts only when the other document is busy. Its busy flag is
                ' cleared, and its quoted name is added to a comma-separated list for the message.
                If rFlag = True Then
                    If doc.GetDispBusy = True Then
                        doc.SetDispBusy(False)
                        If m_sDocName.Length <> 0 Then m_sDocName = m_sDocName & " , "
                        m_sDocName = m_sDocName & "'" & doc.GetTeiFileName & "'"
                        rtnflag = True
                    End If
                End If
            End If
        Next

        ' Id = 1 shows the collected names with the warning; any other Id only returns the result.
        If rtnflag = True Then
            If Id = 1 Then
                MsgBox(m_sDocName & Environment.NewLine & GetDrsumString("MSG_184"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
            End If
            '-- ワークもビジー状態
            rdoc.SetDispBusy(rdoc.GetDispBusy)
        End If

        SyyukeiMultipleCheck = rtnflag

    End Function


#End Region

#Region "#### 該当シートがすでに存在していれば、新規作成連番取得 ####"

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''  シート名の重複がある場合、新規連番を取得
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function SheetNameMultipleSheetMake() As String

        Dim i As Integer
        Dim doc As Document
        Dim rflag As Boolean
        Dim sno As Integer
        Dim sno2 As String
        Dim sname As String

        ' The current file name is expected to be the default sheet prefix followed by a number.
        ' The prefix is removed case-insensitively, and CInt raises an error when the remainder is
        ' empty or not numeric.
        sname = AppClass.cNowDoc.GetTeiFileName
        sno2 = cmDefaultSheetName
        sname = Replace(sname, sno2, "", 1, -1, CompareMethod.Text)
        sno = CInt(sname)
        ' Counts upward from that number until no other document shows a sheet named prefix plus
        ' number, comparing names case-insensitively. If the file is prefix3 and another document
        ' already shows prefix3, prefix4 is returned.
        Do
            rflag = False
            sname = sno2 & sno
            For i = 0 To AppClass.GetDocumentCount() - 1
                doc = AppClass.GetDocument(i)
                If doc.DocName.Equals(AppClass.cNowDoc.DocName) = False Then
                    If sname.ToUpper.Equals(doc.GetDspSheetName.ToUpper) Then
                        rflag = True
                        Exit For
                    End If
                End If
            Next
            If rflag = False Then Exit Do
            sno = sno + 1
        Loop

        SheetNameMultipleSheetMake = sname

    End Function

#End Region

#Region "#### パターンフォーム書式データ変換処理 ####"

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''  パターンフォーム書式データ変換                               
    ''　　　項目ID、コントロール区分、属性、項目タイトル、データ
    ''　　　TAB区切り及び、改行は取り込み処理で必要なため、一旦変換
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function SetDataPatternFormConversion(ByVal id As String, ByVal control As Integer, ByVal attribute As Integer, ByVal title As String, ByVal data As String) As String

        Dim ChangeData As String
        Dim wstr As String

        '--- 書式データの、TABを変換
        If data.Length > 0 Then
            ' Tabs inside the format data become the marker "*@/-*", so the finished record
            ' contains only one tab: the one that separates header and data. With id "A", control
            ' 1, attribute 2, title "T" and data "x<TAB>y", the result is
            ' "A*@/-*1*@/-*2*@/-*T*@/-*<TAB>x*@/-*y".
            ChangeData = Replace(data, vbTab, "*@/-*", 1, -1, CompareMethod.Text)
        Else
            ChangeData = ""
        End If

        '--- データ変換
        wstr = id & "*@/-*" & control & "*@/-*" & attribute & "*@/-*" & title & "*@/-*" & vbTab & ChangeData

        SetDataPatternFormConversion = wstr

    End Function

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''  読み込んだパターンフォームデータは文字列を分離　　　　                                    
    ''　　　TAB区切りで５つに分離　　　　　　　　　　　　　　　　 
    ''　　　項目ID、コントロール区分、属性、項目タイトル、データ 　　　
    ''　　　TAB区切り及び、改行は取り込み処理で必要なため、一旦変換
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function GetDataPatternFormConversion(ByVal data As String) As String()

        Dim wary(4) As String

        ' Reverses SetDataPatternFormConversion. The first split on marker plus tab separates the
        ' four header fields from the data, which assumes that the title contains no tab.
        Dim dAry = Split(data, "*@/-*" & vbTab)
        ' The header splits on the bare marker into id, control, attribute and title. A record
        ' without the marker-tab boundary, or with fewer than four header fields, raises an index
        ' error.
        Dim dAry1 = Split(dAry(0).ToString, "*@/-*")

        wary(0) = dAry1(0).ToString
        wary(1) = dAry1(1).ToString
        wary(2) = dAry1(2).ToString
        wary(3) = dAry1(3).ToString

        ' Markers in the data part turn back into tabs, which restores the original tab-separated
        ' format string.
        If dAry(1).Length > 0 Then
            wary(4) = Replace(dAry(1).ToString, "*@/-*", vbTab, 1, -1, CompareMethod.Text)
        Else
            wary(4) = ""
        End If

        GetDataPatternFormConversion = wary

    End Function

#End Region

#Region "#### 検索条件作成 ####"

    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''  条件文字列作成                              
    ''     Id 1=データペインWhere
    ''       　2=項目一覧、非表示
    ''       　3=キー項目のWhere
    ''　　　ROpe：0=,   1=!=,   2=<>,   3=<,  4=<=,  5=>,
    ''          　6=>=, 7=To,   8=先頭一致,  9=Or,  10=And
    ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Function SearchWhereLinkMake(ByVal Id As Integer, ByVal CId As String, ByVal ROpe As Integer, ByVal InData1 As String, ByVal InData2 As String) As String

        Dim i As Integer
        Dim wary() As String
        ' Every condition begins with this fixed prefix, and the field name, operator and values
        ' are appended after it.
        Dim whereStr As String = "$[12]$" & vbTab & "*@/-*" & "$[12]$="
        Dim operStr As String
        Dim wstr, wstr1 As String
        Dim nstr As String
        Dim WName As Boolean = False    '属性が文字か

        ' The operator text comes from EnzansiConvert using the ROpe codes listed in the header.
        operStr = EnzansiConvert(1, ROpe)

        wstr = InData1
        wstr1 = InData2
        ' Id 1 takes the field name from the current document's GetJigen2 lookup, and Id 2 uses
        ' CId as given. Any other Id formats CId as at least two digits, so "5" becomes "[05]" and
        ' a non-numeric CId fails in CInt.
        Select Case Id
            Case 1
                nstr = "[" & AppClass.cNowDoc.GetJigen2(CId) & "]"
            Case 2
                nstr = "[" & CId & "]"
            Case Else
                nstr = "[" & Format(CInt(CId), "0#") & "]"
        End Select

        ' For key items (Id 3) quoting depends on the column type. Character, date and time types
        ' are always quoted unless the value is already the literal "" or the null marker. Other
        ' types have empty values replaced by the literal "", and only values containing the
        ' null-display replacement text are quoted.
        If Id = 3 Then
            'キー項目の場合は属性のチェックし、文字属性で｢'｣で囲ってない場合は｢'｣で囲う。
            Select Case AppClass.cNowDoc.GetJigenKata2(CInt(CId))
                Case "CHAR", "VARCHAR", "DATE", "TIME", "TIMESTAMP", "INTERVAL"
                    If InData1.Equals("""""") = False And InData1.Equals("/@*null*-/") = False Then
                        wstr = """" & InData1 & """"
                    End If
                    If InData2.Equals("""""") = False And InData2.Equals("/@*null*-/") = False Then
                        wstr1 = """" & InData2 & """"
                    End If
                    WName = True
                Case Else
                    wstr = InData1
                    wstr1 = InData2
                    'Nullの場合
                    If wstr.Length = 0 Then
                        wstr = """"""
                    End If
                    If wstr1.Length = 0 Then
                        wstr1 = """"""
                    End If

                    '空白の場合
                    If InStr(wstr, AppClass.cNowDoc.GetNullDispReplace) <> 0 Then
                        wstr = """" & wstr & """"
                    End If

                    '空白の場合
                    If InStr(wstr1, AppClass.cNowDoc.GetNullDispReplace) <> 0 Then
                        wstr1 = """" & wstr1 & """"
                    End If

                    WName = False
            End Select

            '<Nullの場合>
            If InStr(wstr, "/@*null*-/") <> 0 Then
                ' Only the first null marker in each value becomes NULL, because the replace count
                ' is 1.
                wstr = Replace(wstr, "/@*null*-/", "NULL", 1, 1, CompareMethod.Text)
            End If
            If InStr(wstr1, "/@*null*-/") <> 0 Then
                wstr1 = Replace(wstr1, "/@*null*-/", "NULL", 1, 1, CompareMethod.Text)
            End If
        End If

        '検索条件の場合は、データを｢"｣で囲う
        If Id <> 3 Then
            '可変文字列区切り
            wstr = """" & wstr & """"
            '可変文字列区切り
            wstr1 = """" & wstr1 & """"
        End If

        ' Values for Id 1 and 2 were already wrapped in double quotes just above, whatever their
        ' content. Range and prefix operators (7, 8) join the two values with ":" for key items
        ' and with ":*@:/-*" otherwise.
        Select Case ROpe
            Case 7, 8    '　To OR 先頭一致
                whereStr = whereStr & nstr & operStr
                If Id = 3 Then
                    '開始～終了の間
                    whereStr = whereStr & wstr & ":" & wstr1
                Else
                    '開始～終了の間
                    whereStr = whereStr & wstr & ":*@:/-*" & wstr1
                End If

            Case 9, 10  ' | OR & AND
                ' For Or/And (9, 10) only InData1 is used, split on commas, and the field and
                ' operator repeat for each term. For Id 2, CId "Name" and InData1 "a,,b" with Or,
                ' the result is [Name]<op>"a"|[Name]<op>""|[Name]<op>"b".
                wary = Split(InData1, ",")
                For i = 0 To UBound(wary)
                    If i <> 0 Then
                        If ROpe = 9 Then
                            whereStr = whereStr & "|"
                        Else
                            whereStr = whereStr & "&"
                        End If
                    End If
                    whereStr = whereStr & nstr & operStr
                    If Id = 3 Then
                        ' Key-item terms are quoted by the same type rule as the single-value
                        ' case, using the WName flag set above.
                        If WName = True Then
                            '「'」で囲ってない場合は囲う
                            If wary(i).Equals("""""") = False And wary(i).Equals("/@*null*-/") = False Then
                                wary(i) = """" & wary(i) & """"
                            End If
                        Else
                            '空白の場合
                            If InStr(wary(i), AppClass.cNowDoc.GetNullDispReplace) <> 0 Then
                                wary(i) = """" & wary(i) & """"
                            End If
                        End If
                        '<Nullの場合> 
                        If InStr(wary(i), "/@*null*-/") <> 0 Then
                            wary(i) = Replace(wary(i), "/@*null*-/", "NULL", 1, 1, CompareMethod.Text)
                        End If
                        'データ
                        whereStr = whereStr & wary(i)
                    Else
                        If wary(i).Length <> 0 Then
                            whereStr = whereStr & """" & wary(i) & """"
                        Else
                            whereStr = whereStr & """"""                'Null
                        End If
                    End If
                Next

            Case Else
                ' All other operators compare the field with the first value only; InData2 is
                ' ignored.
                whereStr = whereStr & nstr & operStr
                whereStr = whereStr & wstr

        End Select

        SearchWhereLinkMake = whereStr

    End Function

#End Region

#Region "レジストリから関連付け Shell/Open の実行ファイルを取得します"
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////// 
    ''' <summary>レジストリから関連付け Shell/Open の実行ファイルを取得します</summary>
    ''' <param name="ExtName">拡張子(.で始まります)</param>
    ''' <param name="extra">{open,print}</param>
    ''' <returns>実行ファイル(成功時) or 空文字列(失敗時)</returns>
    '//////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////// 
    Public Function FindAssociatedExecutableFile(ByVal ExtName As String, ByVal extra As String) As String

        Dim rtn As String
        Dim ext As String = ""
        rtn = ""
        '拡張子の種類(.txt -> txtfile)
        Dim extKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(ExtName)
        ' The default value of HKEY_CLASSES_ROOT\<ExtName> gives the file-type name. A missing key
        ' or an empty value leaves ext empty, and "" is then returned.
        If Not extKey Is Nothing Then ext = extKey.GetValue("", "")
        If Not extKey Is Nothing Then extKey.Close()
        If Not ext.Length = 0 Then
            '拡張子の種類に対応する実行ファイル情報(txtfile -> ShellOpen)
            Dim cmdKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(String.Format("{0}\shell\{1}\command", ext, extra))
            ' The command line is cut just after the first "EXE", matched case-insensitively. For
            ' "C:\x\app.exe" %1 (the path in double quotes), "exe" starts at 11, so Left keeps 14
            ' characters, including the closing quote. Without "EXE", InStr gives 0 and only the
            ' first three characters remain.
            If Not cmdKey Is Nothing Then
                rtn = cmdKey.GetValue("")
                '実行ファイル部分だけ取り出し
                rtn = Left(rtn, InStr(1, rtn, "EXE", CompareMethod.Text) + 3)
            End If
            If Not cmdKey Is Nothing Then cmdKey.Close()
        End If

        ' The result is empty when either registry key is missing, so callers should test for an
        ' empty string before using it as a path.
        FindAssociatedExecutableFile = rtn

    End Function

#End Region
End Class
