' Gathers shared helpers of CommonSub that work on the running Excel instance held by AppClass and
' on the settings record sysinfo. Cell-address helpers read the active cell, validate its A1 text
' and can step the row number of a start cell, while status-bar helpers save, set and restore
' Excel's status bar in a Start, Display, End order through the shared oldstsbar field.
' OperationControlGroup decides permission for numbered operations from the cm restriction lists
' and the login group list, and DatalizerNewVersionUpdate asks DatalizerNewVersionCheck for a
' newer entry in cmVersionList before opening a download address in the embedded browser.
' SystemInitialSet fills sysinfo from client settings and the Office and OS languages, and the
' accessor pairs read it back, some writing changes through to cClientSettings. The document
' helpers find open documents by file name or ID and run each batch-flagged document in turn,
' switching AppClass.cNowDoc and restoring it afterwards.
Imports AxSHDocVw
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class CommonSub
    Implements IDisposable

    '   自在表処理時実行制限の情報
    '   ファイルダイレクトリマップの情報
    '   PDF出力実行不可の情報
    '   一括処理時の制御情報

    Function CellInputEditCheck(
                                ByVal Id As Integer
                                ) As Boolean
        ' Returns True when Excel accepts a status-bar write, and the Catch decides what a failure
        ' means for the caller.
        Dim stC, sht As String
        Dim j As Integer
        Dim Wb As Boolean
        CellInputEditCheck = True
        Try
            ' The visibility saved in Wb is put back, so a successful probe leaves the status bar
            ' as it was; setting StatusBar to False hands the bar text back to Excel.
            Wb = AppClass.ThisApplication.DisplayStatusBar
            AppClass.ThisApplication.DisplayStatusBar = True
            AppClass.ThisApplication.StatusBar = False
            AppClass.ThisApplication.DisplayStatusBar = Wb
        Catch ex As Exception
            ' Id 0 fails silently and Id 1 warns with two joined resource messages. Id 2 keeps the
            ' result True but activates the first other worksheet and then the original one again.
            ' Any other Id also keeps True.
            Select Case Id
                Case 0
                    CellInputEditCheck = False
                Case 1
                    MsgBox(GetDrsumString("MSG_103") + Environment.NewLine + GetDrsumString("MSG_104"), MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
                    CellInputEditCheck = False
                Case 2
                    stC = CStr(AppClass.ThisApplication.ActiveSheet.Name)
                    ' With a single worksheet no other name is found, so only the original sheet
                    ' is activated again.
                    For j = 1 To AppClass.ThisApplication.Worksheets.Count
                        sht = CStr(AppClass.ThisApplication.Worksheets(j).Name)
                        If stC.Equals(sht) = False Then
                            AppClass.ThisApplication.Worksheets(sht).Activate()
                            Exit For
                        End If
                    Next
                    AppClass.ThisApplication.Worksheets(stC).Activate()
            End Select
        End Try
    End Function

    Function CellNoInputCheck(
                            ByVal Id As Integer,
                            ByVal v As String
                            ) As Boolean
        ' Accepts only text of the form '$' + column letters + row digits, such as "$B12". It
        ' scans right to left with Ko as a state: 0 nothing yet, 1 digits seen, 2 letters seen, 3
        ' leading '$' seen. Dori counts the digits, and Bangou ends as the position of the
        ' leftmost digit.
        Dim i, Ko, Dori, Bangou As Integer
        Dim tmpVar, tmpVal As String
        Dim abend As Boolean
        Dim rowNo As Long
        CellNoInputCheck = False
        abend = False
        Ko = 0
        Dori = 0
        ' Empty input skips every check and returns False, with a warning for Id 1.
        If v.Length <> 0 Then
            For i = v.Length To 1 Step -1
                'おそらく番号列
                If Asc(Mid(v, i, 1)) >= 48 And Asc(Mid(v, i, 1)) <= 57 Then
                    ' A digit is allowed only while no letter or '$' has been seen to its right,
                    ' so "1A1" stops when the scan reaches its first character.
                    Dori += 1
                    If Ko > 1 Then
                        abend = True
                        Exit For
                    End If
                    Ko = 1
                    Bangou = i
                    'おそらく行番号末尾
                ElseIf Asc(Mid(v, i, 1)) >= 65 And Asc(Mid(v, i, 1)) <= 90 Or Asc(Mid(v, i, 1)) >= 97 And Asc(Mid(v, i, 1)) <= 122 Then
                    If Ko = 0 Then
                        abend = True
                        Exit For
                    End If
                    Ko = 2
                    '　おそらく先頭に列番号確定記号？
                ElseIf Asc(Mid(v, i, 1)) = 36 Then
                    '　先頭か番号列と行番号前の2つ以外の場合
                    '      エラーとする
                    If i <> 1 Or Ko < 2 Then
                        abend = True
                        Exit For
                    End If
                    Ko = 3
                Else
                    abend = True
                    Exit For
                End If
            Next
            If abend = False Then
                ' Ko is 3 only when the scan reached a leading '$', so "B12" stays False. Rows
                ' written exactly "1" or "0" are rejected here, while "01" passes on to the
                ' numeric check.
                If Ko = 3 Then
                    '末尾の行を確認
                    tmpVar = Microsoft.VisualBasic.Right(v, Dori)
                    If tmpVar.Length <> 0 And tmpVar.Equals("1") = False And tmpVar.Equals("0") = False Then
                        CellNoInputCheck = True
                    End If
                End If
            End If
        End If
        '   行名のチェック
        If CellNoInputCheck = True Then
            '   行名のチェック
            tmpVal = Mid(v, Bangou)
            If Long.TryParse(tmpVal, rowNo) = False Or rowNo > RowCountMax Then
                CellNoInputCheck = False
            End If
            tmpVal = Mid(v, 2, Bangou - 2)
            '   列名のチェック
            If ExcelApi.GetExcelAppMode(AppClass) = False Then
                If tmpVal.Length > 2 Or (tmpVal.Length = 2 And tmpVal.ToUpper().CompareTo("IV") > 0) Then
                    CellNoInputCheck = False
                End If
            Else
                If tmpVal.Length > 3 Or (tmpVal.Length = 3 And tmpVal.ToUpper().CompareTo("XFD") > 0) Then
                    CellNoInputCheck = False
                End If
            End If
        End If

        ' Only Id 1 shows the invalid-address message, which includes the checked text.
        If CellNoInputCheck = False And Id = 1 Then
            MsgBox(GetDrsumString("MSG_153") + " (" + v + ")", MsgBoxStyle.Exclamation, GetDrsumString("MSG_000"))
        End If

    End Function

    Function GetCellNo(ByVal Id As Integer) As String
        Dim selArea As Excel.Range
        Dim stCell As String

        ' Address keeps the row relative and leaves the column absolute by default, giving text
        ' like "$B12", the only form CellNoInputCheck accepts.
        GetCellNo = ""

        selArea = AppClass.ThisApplication.ActiveCell()
        stCell = selArea.Address(False, , Excel.XlReferenceStyle.xlA1)
        ' Id 1 validates silently and Id 2 validates with a warning, and an invalid address
        ' becomes "". Any other Id returns the address unchecked.
        Select Case Id
            Case 1
                If CellNoInputCheck(0, stCell) = False Then
                    stCell = ""
                End If
            Case 2
                If CellNoInputCheck(1, stCell) = False Then
                    stCell = ""
                End If
        End Select
        GetCellNo = stCell

    End Function

    Sub StatusBarDisplayStart()
        ' Saves the current visibility in the shared oldstsbar for StatusBarDisplayEnd. A second
        ' Start before End overwrites the saved value.
        oldstsbar = AppClass.ThisApplication.DisplayStatusBar
        AppClass.ThisApplication.DisplayStatusBar = True
    End Sub

    Sub StatusBarDisplay(ByVal msg As String)
        ' Meant for use between StatusBarDisplayStart and StatusBarDisplayEnd, because it sets
        ' only the text and does not make the bar visible.
        AppClass.ThisApplication.StatusBar = msg
    End Sub

    Sub StatusBarDisplayEnd()
        ' False returns the status-bar text to Excel, then the visibility saved by
        ' StatusBarDisplayStart is restored.
        AppClass.ThisApplication.StatusBar = False
        AppClass.ThisApplication.DisplayStatusBar = oldstsbar
    End Sub

    Function StartKitenUpdate(ByVal Data As String, ByVal c As Integer) As String
        Dim tmpVar, tmpVal As String
        Dim i, Bangou As Integer

        ' Every digit of Data goes into one number and every other character, in order, into the
        ' prefix. The result is the prefix followed by that number plus c. Example: "A12" with c =
        ' 1 gives "A13", and since digits need not be adjacent, "A1B2" with c = 0 gives "AB12".
        StartKitenUpdate = ""
        tmpVal = ""
        For i = 1 To Data.Length
            tmpVar = Mid(Data, i, 1)
            If tmpVar.CompareTo("0") >= 0 And tmpVar.CompareTo("9") <= 0 Then
                tmpVal = tmpVal + tmpVar
            Else
                StartKitenUpdate = StartKitenUpdate + tmpVar
            End If
        Next
        ' Without any digit the number is 1, so "C" becomes "C1". A sum of exactly 0 is raised to
        ' 1, so "B1" with c = -1 stays "B1". CInt throws on a digit run too large for Integer, and
        ' nothing here catches it.
        Bangou = 1
        If tmpVal.Length <> 0 Then
            Bangou = CInt(tmpVal) + c
            If Bangou = 0 Then
                Bangou = 1
            End If
        End If
        StartKitenUpdate = StartKitenUpdate + CStr(Bangou)
    End Function

    Function OperationControlGroup(ByVal Id As Integer) As Boolean
        Dim tmpVar, wstr As String
        Dim ii As Integer
        Dim sp() As String
        OperationControlGroup = False
        ' cmIsAdmin = 0 selects the group-list path, and any other value uses the fixed Id rules
        ' in the Else branch. An Id outside 1 to 15 leaves the result False.
        If cmIsAdmin = 0 Then
            wstr = ""
            Select Case Id
                Case 1
                    ' Each case picks the restriction group list for its operation. An authType of
                    ' 0 empties the list, so the group match below cannot set True.
                    wstr = cmImpossibleLayout
                    If cmImpossibleLayout_authType = 0 Then
                        wstr = ""
                    End If
                Case 2
                    wstr = cmImpossibleDrillDown
                    If cmImpossibleDrillDown_authType = 0 Then
                        wstr = ""
                    End If
                Case 3
                    wstr = cmImpossibleDrillThrogh
                    If cmImpossibleDrillThrogh_authType = 0 Then
                        wstr = ""
                    End If
                Case 4
                    wstr = cmImpossiblePostCalc
                    If cmImpossiblePostCalc_authType = 0 Then
                        wstr = ""
                    End If
                Case 5
                    wstr = cmImpossibleFormat
                    If cmImpossibleFormat_authType = 0 Then
                        wstr = ""
                    End If
                Case 6
                    wstr = cmImpossibleSearch
                    If cmImpossibleSearch_authType = 0 Then
                        wstr = ""
                    End If
                Case 7
                    wstr = cmImpossibleFillter
                    If cmImpossibleFillter_authType = 0 Then
                        wstr = ""
                    End If
                Case 8
                    wstr = cmImpossibleDrillPattern
                    If cmImpossibleDrillPattern_authType = 0 Then
                        wstr = ""
                    End If
                Case 9
                    wstr = cmImpossibleSearchInput
                    If cmImpossibleSearchInput_authType = 0 Then
                        ' For Ids 9, 10, 12, 13, 14 and 15, an authType of 0 makes the result True
                        ' directly.
                        wstr = ""
                        OperationControlGroup = True
                    End If
                Case 10
                    wstr = cmImpossibleSearchSelect
                    If cmImpossibleSearchSelect_authType = 0 Then
                        wstr = ""
                        OperationControlGroup = True
                    End If
                Case 11
                    wstr = cmImpossibleNewFile
                    If cmImpossibleNewFile_authType = 0 Then
                        wstr = ""
                    End If
                Case 12
                    wstr = cmImpossibleDirMainteGroup
                    If cmImpossibleDirMainteGroup_authType = 0 Then
                        wstr = ""
                        OperationControlGroup = True
                    End If
                Case 13
                    wstr = cmImpossibleColumnChange
                    If cmImpossibleColumnChange_authType = 0 Then
                        wstr = ""
                        OperationControlGroup = True
                    End If
                Case 14
                    wstr = cmImpossiblePdfOutput
                    If cmImpossiblePdfOutput_authType = 0 Then
                        wstr = ""
                        OperationControlGroup = True
                    End If
                    ' Outside a PDF process, Id 14 is False and skips the group match, whatever
                    ' its authType.
                    If IsPdfProcess() = False Then
                        wstr = ""
                        OperationControlGroup = False
                    End If
                Case 15
                    wstr = cmImpossibleWebOutput
                    If cmImpossibleWebOutput_authType = 0 Then
                        wstr = ""
                        OperationControlGroup = True
                    End If
            End Select
            ' Both lists are colon-separated. Wrapping the restriction list in colons and
            ' searching for ":name:" matches whole names only. Example: ":A:B:" contains ":B:" for
            ' the login list "C:B", giving True, while a login group "AB" would not match. Empty
            ' entries are skipped.
            If wstr.Length <> 0 Then
                wstr = ":" + wstr + ":"
                sp = Split(cmLoginGroupList, ":")
                For ii = 0 To UBound(sp)
                    tmpVar = sp(ii)
                    If tmpVar.Length <> 0 Then
                        If InStr(wstr, ":" + tmpVar + ":") Then
                            OperationControlGroup = True
                            Exit For
                        End If
                    End If
                Next
            End If
        Else
            ' For admins the result depends only on the Id: True for 9, 10, 12, 13, 14 and 15,
            ' where 14 also needs a PDF process and 15 a Web process. Every other Id gives False.
            If Id = 9 Or Id = 10 Or Id = 12 Or Id = 13 _
            Or Id = 14 Or Id = 15 Then
                OperationControlGroup = True
            End If
            If Id = 14 Then         'PDF出力
                ' PDF工程かどうか確認する
                If IsPdfProcess() = False Then
                    OperationControlGroup = False
                End If
            End If
            If Id = 15 Then         'WebExcel出力
                ' Web工程かどうか確認する
                If IsWebProcess() = False Then
                    OperationControlGroup = False
                End If
            End If
        End If

    End Function

    Public Sub DatalizerNewVersionUpdate(ByVal Id As Integer, ByVal url As String)
        Dim WFrm As String
        Dim DstArg As Integer
        Dim YNC As Integer
        Dim uObj, WebObj, wHeader, wPostDatat As Object
        Dim AppHostVer() As String
        Dim Appversion As String
        WebObj = New Object
        uObj = New Object
        wHeader = New Object
        wPostDatat = New Object

        ' An empty result means no newer entry. Otherwise field 0 is the version text and an
        ' optional field 1 is a download address taken from the version list.
        Appversion = DatalizerNewVersionCheck()
        If Appversion.Length <> 0 Then
            AppHostVer = Split(Appversion, vbTab)
            ' The update prompt appears only for a non-machine-wide install or when
            ' IsAdministrators is set. Other users get an informational message only.
            If IsMachineInstall() = False Or IsAdministrators = True Then
                YNC = MsgBox("'" + AppHostVer(0) + "' " + GetDrsumString("MSG_113") _
                            + Environment.NewLine + GetDrsumString("MSG_114"), vbYesNo + vbInformation, GetDrsumString("MSG_000"))
                If YNC = vbYes Then
                    AppClass.ThisApplication.Cursor = Excel.XlMousePointer.xlWait

                    ' Without an address from the list, one is built from url. InStrRev starts one
                    ' character before the end, so a trailing '/' is skipped and the text up to
                    ' the previous '/' is kept. Example: "x/y/" gives position 2 and keeps "x/".
                    ' The locale comes from GetSystemDispLocal, which SystemInitialSet sets.
                    If AppHostVer.Length = 1 Then
                        DstArg = InStrRev(url, "/", url.Length - 1)
                        WFrm = Mid(url, 1, DstArg) + "Datalizer/GetDeployFile?version=" + Appversion + "&locale=" + GetSystemDispLocal()
                    Else
                        WFrm = AppHostVer(1)
                    End If
                    ' The empty objects fill Navigate2's four optional arguments, and the address
                    ' opens in the embedded browser control.
                    AxWebBrowser1.Navigate2(WFrm, WebObj, uObj, wHeader, wPostDatat)
                    AppClass.ThisApplication.Cursor = Excel.XlMousePointer.xlDefault
                End If
            Else
                MsgBox("'" + AppHostVer(0) + "' " + GetDrsumString("MSG_253"), vbInformation, GetDrsumString("MSG_000"))
            End If
        Else
            ' When no newer entry exists, only Id 2 reports it and other Ids return silently.
            If Id = 2 Then
                MsgBox("Datalizer for Excel " + GetDrsumString("MSG_112"), vbInformation, GetDrsumString("MSG_000"))
            End If
        End If

    End Sub

    Function DatalizerNewVersionCheck() As String
        Dim Systems() As String
        Dim verlists() As String
        Dim line As String
        Dim tmpVar As String
        Dim version As String
        Dim Appversion As String
        Dim i As Integer
        Dim selSystems() As String = Nothing

        Try
            ' Each non-empty line of cmVersionList is tab-separated, and only lines whose fourth
            ' field is exactly "false" compete. The greatest first field by string comparison
            ' wins, with a later line winning a tie. A line with fewer than four fields throws,
            ' and the Catch returns "".
            line = ""

            ReDim Systems(0)

            verlists = Split(cmVersionList, Environment.NewLine)
            For i = 0 To UBound(verlists)
                tmpVar = verlists(i)
                If tmpVar.Length <> 0 Then
                    Systems = Split(tmpVar, vbTab)
                    If Systems(3).Equals("false") Then
                        If line.CompareTo(Systems(0)) <= 0 Then
                            line = Systems(0)
                            selSystems = Systems
                        End If
                    End If
                End If
            Next

            version = ""

            ' Only digits, '.' and '_' of the winning first field are kept. A three-character
            ' result gets a trailing "0", so "301" becomes "3010", and then each '_' becomes '.'.
            For i = 1 To line.Length
                If Mid(line, i, 1).CompareTo("0") >= 0 And Mid(line, i, 1).CompareTo("9") <= 0 Then
                    version = version + Mid(line, i, 1)
                Else
                    If Mid(line, i, 1).Equals(".") Then
                        version = version + Mid(line, i, 1)
                    End If
                    If Mid(line, i, 1).Equals("_") Then
                        version = version + Mid(line, i, 1)
                    End If
                End If
            Next
            If version.Length = 3 Then
                version = version + "0"
            End If
            version = Replace(version, "_", ".", , , CompareMethod.Text)

            ' The running version is fixed per Excel generation: "2003.3.01.0004" when
            ' GetExcelVersion returns 0, otherwise "2007.3.01.0004".
            If ExcelApi.GetExcelVersion(AppClass) = 0 Then
                'Excel2003
                Appversion = "2003"
            Else
                'Excel2007
                Appversion = "2007"
            End If
            Appversion = Appversion + ".3.01"
            Appversion = Appversion + ".0004"

            ' An exact match means nothing to update, so the result is cleared. Example: the first
            ' field "2007_3_01_0004" keeps all its characters and becomes "2007.3.01.0004", which
            ' yields "" when GetExcelVersion is not 0. If no line qualified, line is already ""
            ' and selSystems is never read.
            If version.Equals(Appversion) Then
                line = ""
            End If

            ' The result is the raw version text, plus a tab and field 4 when the chosen line
            ' had five fields; "" means no update.
            If line.Length <> 0 Then
                If selSystems.Length = 5 Then
                    line = line + vbTab + selSystems(4)
                End If
            End If

            DatalizerNewVersionCheck = line
        Catch ex As Exception
            line = ""
            DatalizerNewVersionCheck = line
        End Try
    End Function
    '   集計機能の特殊項目処理があるか？
    Function SyuukeiSpecialItemCheck() As Boolean
        Dim wc As Integer
        Dim ii As Integer

        ' Walks the ids of dimension kind 3 of the current document and returns True at the first
        ' id of 3000 or more. With no ids, or none that high, it returns False.
        SyuukeiSpecialItemCheck = False
        For ii = 0 To AppClass.cNowDoc.GetJigenSuu(3) - 1
            wc = AppClass.cNowDoc.GetJigenId(3, ii)
            If wc >= 3000 Then
                SyuukeiSpecialItemCheck = True
                Exit For
            End If
        Next
    End Function

    Private Sub SystemInitialSet()
        '   システムの初期設定
        Dim OLcid As Integer
        Dim OSLcid As Integer
        Dim objMC As System.Management.ManagementClass
        Dim objMOC As System.Management.ManagementObjectCollection
        Dim objMO As System.Management.ManagementObject
        ' Fixed defaults are set first, then values loaded from cClientSettings.Instance. The
        ' language fields below depend on Excel's UI language and the OS language.
        sysinfo.Version = "3.00"
        sysinfo.OfficeLcid = 9
        sysinfo.RetCount = 3
        sysinfo.CondMaskSt = "*-/@*"
        sysinfo.CondDelmit = "*@/-*"
        sysinfo.GetDataLow = cClientSettings.Instance.SysMaxListCount
        sysinfo.RsTimeOut = cClientSettings.Instance.SysRsTimeOut
        sysinfo.RsTimeOutRate = 5
        sysinfo.DComp = cClientSettings.Instance.SysCompression
        sysinfo.InfoFile = cClientSettings.Instance.SysExtension
        sysinfo.BookFormInfo = cClientSettings.Instance.SysBookFormInfo
        OLcid = AppClass.ThisApplication.LanguageSettings.LanguageID(Microsoft.Office.Core.MsoAppLanguageID.msoLanguageIDUI)
        ' OfficeLcid was just set to 9, so this branch always runs. It is then overwritten with
        ' the real UI language ID, which later reads return.
        If sysinfo.OfficeLcid = 9 Then
            ' 1041 selects the "ja" settings and 2052 the "cn" ones, except that a GetExcelVersion
            ' of 0 keeps the display locale at "en". Any other ID uses the English defaults.
            If OLcid = 1041 Then
                sysinfo.FormatLocal = "G/標準"
                sysinfo.FontStyle = "標準"
                sysinfo.DispLocal = "ja"
            ElseIf OLcid = 2052 Then
                sysinfo.FormatLocal = "G/通用格式"
                sysinfo.FontStyle = "常规"
                If ExcelApi.GetExcelVersion(AppClass) = 0 Then
                    sysinfo.DispLocal = "en"
                Else
                    sysinfo.DispLocal = "cn"
                End If
            Else
                sysinfo.FormatLocal = "General"
                sysinfo.FontStyle = "Regular"
                sysinfo.DispLocal = "en"
            End If
            sysinfo.OfficeLcid = OLcid
            ' OSLcid starts as the Office ID and is replaced only when the WMI query below
            ' succeeds.
            sysinfo.OSLcid = CStr(sysinfo.OfficeLcid)
            Try
                ' OSLanguage is read from Win32_OperatingSystem through WMI, and with several
                ' instances the last one wins. The OS language overrides only FormatLocal and
                ' OSLcid, while FontStyle and DispLocal keep the Office-based values. Any failure
                ' is swallowed, leaving the Office-based values in place.
                objMC = New System.Management.ManagementClass("Win32_OperatingSystem")
                objMOC = objMC.GetInstances()
                For Each objMO In objMOC
                    OSLcid = CInt(objMO("OSLanguage"))
                    objMO.Dispose()
                Next objMO
                If OSLcid = 1041 Then
                    sysinfo.FormatLocal = "G/標準"
                ElseIf OSLcid = 2052 Then
                    sysinfo.FormatLocal = "G/通用格式"
                Else
                    sysinfo.FormatLocal = "General"
                End If
                sysinfo.OSLcid = CStr(OSLcid)
            Catch ex As Exception

            Finally
                ' The collection and the class are disposed whether or not the query succeeded.
                ' Each object from the loop is disposed as soon as it is read.
                If objMOC IsNot Nothing Then
                    objMOC.Dispose()
                End If
                If objMC IsNot Nothing Then
                    objMC.Dispose()
                End If
            End Try
        End If

    End Sub
    '   システムバージョンの取得
    Function GetSystemVersion() As String
        ' Version starts as "3.00" in SystemInitialSet and is otherwise changed through
        ' SetSystemVersion.
        GetSystemVersion = sysinfo.Version
    End Function
    '   システムバージョンの設定
    Sub SetSystemVersion(ByVal Data As String)
        sysinfo.Version = Data
    End Sub
    '   OfficeのＬＣＩＤ情報の取得
    Function GetSystemOfficeLcidInfo() As Integer
        GetSystemOfficeLcidInfo = sysinfo.OfficeLcid
    End Function
    '   OSのＬＣＩＤ情報の取得
    Function GetSystemOSLcidInfo() As String
        GetSystemOSLcidInfo = sysinfo.OSLcid
    End Function

    Function GetSystemDispLocal() As String
        GetSystemDispLocal = sysinfo.DispLocal
    End Function
    '   リターンカウントの取得
    Function GetSystemRetCount() As Integer
        GetSystemRetCount = sysinfo.RetCount
    End Function
    '   システムデフォルトフォーマットの取得
    Function GetSystemFormatLocal() As String
        GetSystemFormatLocal = sysinfo.FormatLocal
    End Function
    '   システムデフォルトスタイルの取得
    Function GetSystemFormatStyle() As String
        GetSystemFormatStyle = sysinfo.FontStyle
    End Function
    '   データ検索行数の取得
    Function GetSystemDataLow() As Integer
        GetSystemDataLow = sysinfo.GetDataLow
    End Function
    '   データ検索行数の設定
    Sub SetSystemDataLow(ByVal Data As Integer)
        sysinfo.GetDataLow = Data
        ' Writes through to the client settings, as the setters for InfoFile, BookFormInfo and
        ' RsTimeOut do. The other setters here change only sysinfo.
        cClientSettings.Instance.SysMaxListCount = Data
    End Sub
    '   システムデフォルトデータ検索行数の取得
    Function GetSystemDataLowDefault() As Integer
        ' GetDataLowDefault, MDIListLow, DBIListLow and RsTimeOutDefault are not filled by
        ' SystemInitialSet.
        GetSystemDataLowDefault = sysinfo.GetDataLowDefault
    End Function
    '   システムデフォルトデータ検索行数の設定
    Sub SetSystemDataLowDefault(ByVal Data As Integer)
        sysinfo.GetDataLowDefault = Data
    End Sub
    '   システムデフォルトＭＤＩ行数の取得
    Function GetSystemMDIListLow() As Integer
        GetSystemMDIListLow = sysinfo.MDIListLow
    End Function
    '   システムデフォルトＭＤＩ行数の設定
    Sub SetSystemMDIListLow(ByVal List As Integer)
        sysinfo.MDIListLow = List
    End Sub
    '   システムデフォルトＤＢＩ行数の取得
    Function GetSystemDBIListLow() As Integer
        GetSystemDBIListLow = sysinfo.DBIListLow
    End Function
    '   システムデフォルトＤＢＩ行数の設定
    Sub SetSystemDBIListLow(ByVal List As Integer)
        sysinfo.DBIListLow = List
    End Sub
    '   検索値をマスクする文字の取得
    Function GetSystemCondMaskSt() As String
        GetSystemCondMaskSt = sysinfo.CondMaskSt
    End Function
    '   検索値の区切り文字の取得
    Function GetSystemCondDelmit() As String
        GetSystemCondDelmit = sysinfo.CondDelmit
    End Function
    '   情報ファイル拡張子の取得
    Function GetSystemInfoFile() As String
        GetSystemInfoFile = sysinfo.InfoFile
    End Function
    '   情報ファイル拡張子の設定
    Sub SetSystemInfoFile(ByVal ext As String)
        sysinfo.InfoFile = ext
        cClientSettings.Instance.SysExtension = ext
    End Sub
    '   自在表の情報出力在り無しの取得
    Function GetSystemBookFormInfo() As Integer
        GetSystemBookFormInfo = sysinfo.BookFormInfo
    End Function
    '   自在表の情報出力在り無しの設定
    Sub SetSystemBookFormInfo(ByVal dat As Integer)
        sysinfo.BookFormInfo = dat
        cClientSettings.Instance.SysBookFormInfo = dat
    End Sub
    '   サーバーのレスポンスの処理時間
    Function GetSystemRsTimeOut() As Integer
        GetSystemRsTimeOut = sysinfo.RsTimeOut
    End Function
    '   サーバーのレスポンスの処理時間の設定
    Sub SetSystemRsTimeOut(ByVal t As Integer)
        sysinfo.RsTimeOut = t
        cClientSettings.Instance.SysRsTimeOut = t
    End Sub
    '   サーバーのレスポンスのデフォルト処理時間
    Function GetSystemRsTimeOutDefault() As Integer
        GetSystemRsTimeOutDefault = sysinfo.RsTimeOutDefault
    End Function
    '   サーバーのレスポンスのデフォルト処理時間の設定
    Sub SetSystemRsTimeOutDefault(ByVal t As Integer)
        sysinfo.RsTimeOutDefault = t
    End Sub
    '   サーバーのレスポンス待ちのタイムアウト時間
    Function GetSystemRsTimeOutRate() As Integer
        GetSystemRsTimeOutRate = sysinfo.RsTimeOutRate
    End Function
    '   サーバーのレスポンス待ちのタイムアウト時間の設定
    Sub SetSystemRsTimeOutRate(ByVal r As Integer)
        sysinfo.RsTimeOutRate = r
    End Sub
    '   圧縮機能の有効、無効
    Function GetSystemDComp() As Boolean
        GetSystemDComp = sysinfo.DComp
    End Function
    '   圧縮機能の有効、無効の設定
    Sub SetSystemDComp(ByVal f As Boolean)
        sysinfo.DComp = f
    End Sub

    Function DocumentFileNameCheck(ByVal Id As Integer, ByVal FileName As String) As Boolean
        Dim docu As Document
        Dim i As Integer

        ' Compares FileName with each open document's GetTeiFileName, ignoring case, and returns
        ' True at the first match. A nonzero Id also shows the duplicate message naming FileName.
        ' With no open documents the result is False.
        DocumentFileNameCheck = False
        For i = 0 To AppClass.GetDocumentCount() - 1
            docu = AppClass.GetDocument(i)
            If docu.GetTeiFileName().ToLower().Equals(FileName.ToLower()) Then
                If Id <> 0 Then
                    MsgBox("'" + FileName + "' " + GetDrsumString("MSG_179"), vbExclamation, GetDrsumString("MSG_000"))
                End If
                DocumentFileNameCheck = True
                Exit For
            End If
        Next

    End Function
    Function DocumentFileIDCheck(ByVal Id As Integer, ByVal FileId As String) As Boolean
        Dim docu As Document
        Dim i As Integer
        Dim tmpVar As String

        ' Matches on GetFileId, ignoring case. The message shows the matching document's file name
        ' rather than the ID.
        DocumentFileIDCheck = False
        For i = 0 To AppClass.GetDocumentCount() - 1
            docu = AppClass.GetDocument(i)
            If docu.GetFileId().ToLower().Equals(FileId.ToLower()) Then
                If Id <> 0 Then
                    tmpVar = docu.GetTeiFileName()
                    MsgBox("'" + tmpVar + "' " + GetDrsumString("MSG_179"), vbExclamation, GetDrsumString("MSG_000"))
                End If
                DocumentFileIDCheck = True
                Exit For
            End If
        Next
    End Function

    Sub AllDocumentRun(ByVal Id As Integer)
        Dim docu As Document
        Dim Run As Boolean
        Dim savdocu As Document
        Dim ii, jj As Integer

        Dim zentai As Integer

        ' The current document is saved for restoring after the batch. cmMultiRunMode stays 1
        ' while the batch runs, and both run-sheet lists are emptied before any document is
        ' processed.
        savdocu = AppClass.cNowDoc

        Dim w As Integer
        w = 1
        cmMultiRunMode = w
        ' zentai records the outcome: 0 means no documents, 1 means documents exist but none ran,
        ' and 2 means at least one ran. Only 1 triggers the warning below.
        zentai = 0
        cmRunSheetName.Clear()
        cmRunSheetCtl.Clear()

        '  ドキュメントが存在する場合
        If AppClass.GetDocumentCount() <> 0 Then
            zentai = 1
        End If
        Try
            For ii = 0 To AppClass.GetDocumentCount() - 1
                Run = False
                docu = AppClass.GetDocument(ii)
                ' Only documents flagged for batch processing are considered. Id 0 runs a document
                ' when RunCheck(2) gives 1, or gives 2 while GetRowLayoutCsvFileRun is 0. Ids
                ' other than 0 and 1 run nothing.
                If docu.GetAllRun() = 1 Then '（一括処理フラグ）
                    Select Case Id
                        Case 0      '＜一括出力（Excel)＞
                            w = docu.RunCheck(2)    '（チェック処理）
                            Select Case w
                                Case 1  ' テンプレート選択一覧より選択が設定されている？
                                    Run = True
                                Case 2  ' 行レイアウトデータファイル読込？
                                    If docu.GetRowLayoutCsvFileRun() = 0 Then     'データ読込実施?=実施
                                        Run = True
                                    End If
                            End Select
                        Case 1      '＜一括処理（PDF)＞
                            '印刷範囲定義しているシート一覧を作成
                            w = docu.RunCheck(0)  '（チェック処理）
                            If w > 0 Then
                                If docu.GetDspSheetName().Length <> 0 Then
                                    For jj = 1 To ExcelApi.GetWorkBookSheetsCount()
                                        'デフォルト表示シート名が存在する?
                                        If docu.GetDspSheetName().ToUpper().Equals(UCase(ExcelApi.GetWorkSheetNameA(jj))) = True Then
                                            Run = True
                                            If w = 2 Then
                                                If docu.GetRowLayoutCsvFileRun() = 1 Then
                                                    Run = False
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                    End Select
                End If
                If Run = True Then
                    zentai = 2
                    ' Each runnable document becomes the current document, and SheetDisplayPro
                    ' receives that same document.
                    AppClass.cNowDoc = docu
                    SheetDisplayPro(0, 0, AppClass.cNowDoc)
                End If
            Next
            If zentai = 1 Then
                MsgBox(GetDrsumString("MSG_243"), vbExclamation, GetDrsumString("MSG_000"))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, GetDrsumString("MSG_000"))
        End Try

        ' An exception stops the remaining documents and its message is shown; the saved document is
        ' restored either way.
        AppClass.cNowDoc = savdocu

        cmMultiRunMode = 0
        ' Runs after cmMultiRunMode is back to 0 and cNowDoc holds the document that was current
        ' before the batch.
        NowDocSheetActivate()

    End Sub
End Class
