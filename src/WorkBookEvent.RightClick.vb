' Handles a right-click on a worksheet. After the login and re-entry checks, the click goes first
' to the multi-setting handler and then to the sort handler. If neither takes it, the clicked cell
' is mapped to a layout area and a dimension, the right-click menu is shown, and the chosen edit
' is applied. DocClass holds the display-sheet state and the busy and event flags. AppClass.cSub
' carries the menu's inputs in InpPara1 to 4 and 6, and returns the menu's choice in OutPara1 and
' OutPara2. Any edit that changes the layout ends with one full sheet redraw through
' SheetDisplayPro.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms


Partial Public Class WorkBookEvent

    Implements IDisposable


    '================================================================================
    '  機能：右クリックイベント処理 
    '  説明：多重設定、ソート設定は直接、値項目の表示/非表示/計算方式選択は
    '　　　 共通メニューを使う。
    '  　　　ただしピボット様式では多重設定・計算方式選択は個別処理でないので、
    '        この場合だけ共通メニューを起動し、個別処理を行う。
    '  返り値：True / False
    '================================================================================
    Public Function App_RightClick(ByVal Sh As Object, _
                            ByVal Target As Excel.Range) _
                        As Boolean

        ' GyouSuu, JigenSuu and SetNo are used only in the delete and insert branches.
        ' ShuukeiJigenNo is passed to the area lookups, and its value then sets the delete and
        ' insert positions.
        Dim GyouSuu As Integer
        Dim JigenSuu As Integer
        Dim SetNo As Integer
        Dim ShuukeiJigenNo As Integer
        Dim SourceStr As String

        ' Stays False unless a branch below sets it, so a click on another book or sheet returns
        ' False, as do the pivot-style and filter exits.
        App_RightClick = False

        '右クリックコントール
        AppClass.ClickStatus = 0

        Try
            ' These two exits come before any flag is set, so they need no cleanup. GetShDfDbEvent
            ' is set further down while a call is running, so a right-click raised during that
            ' work returns at once.
            If AppClass.cSub.LoginStatus <> DrsumLoginStatus.Login Then Exit Function
            If DocClass.GetShDfDbEvent Then Exit Function

            '選択範囲内に選択されているセルがあるか判定
            If MultiSettingPro(Target) = True Then
                ' A click taken by the multi-setting handler counts as handled, and ClickStatus 1
                ' records that.
                App_RightClick = True
                AppClass.ClickStatus = 1
                Exit Function
            End If

            ' From here on, every exit clears both flags again, and so does the Catch block. If
            ' the event flag were left set, the check above would ignore every later right-click.
            DocClass.SetSheetBusy(True)
            DocClass.SetShDfDbEvent(True)
            'ディスプレイシートと異なるシートの場合は、処理
            'を行わないように対応
            If (DocClass.GetDspBookName = _
                AppClass.ThisApplication.ActiveWorkbook.Name) _
           And _
                (DocClass.GetDspSheetName = _
                 AppClass.ThisApplication.ActiveSheet.name) Then

                'ソート設定
                If SortSettingPro(Target) = True Then 'True = 処理済み　
                    ' When the sort handler has processed the click, the flags are cleared and
                    ' ClickStatus becomes 1 before leaving.
                    App_RightClick = True
                    DocClass.SetShDfDbEvent(False)
                    DocClass.SetSheetBusy(False)
                    AppClass.ClickStatus = 1
                    Exit Function
                End If

                ' When SheetOperationCellsCheck returns False, the click is reported as handled
                ' (True), but ClickStatus stays 0.
                If SheetOperationCellsCheck(Target) = False Then
                    '処理済み　
                    App_RightClick = True
                    DocClass.SetShDfDbEvent(False)
                    DocClass.SetSheetBusy(False)
                    Exit Function
                End If

                'ピポット様式の場合には、別処理
                '（直接、項目内からのクリックを拾わない）
                If (DocClass.SSortCtlDataInfo = True) Then
                    ' In pivot style, when OperationControlGroup(1) returns True, the function
                    ' leaves with False.
                    If AppClass.cSub.OperationControlGroup(1) = True Then
                        DocClass.SetShDfDbEvent(False)
                        DocClass.SetSheetBusy(False)
                        Exit Function
                    End If
                End If

                ' After a filter-details action, the function also leaves with False.
                If DocClass.GetFilterDetailsAfter Then
                    DocClass.SetShDfDbEvent(False)
                    DocClass.SetSheetBusy(False)
                    Exit Function
                End If

                '　使用変数定義
                Dim Shikibetu As Integer
                Dim ReDrawCheck As Boolean      '再表示判定用
                Dim MenuMode2 As Boolean
                Dim RowInt As Integer
                Dim ColumnInt As Integer

                ReDrawCheck = False
                MenuMode2 = False

                'エリア情報を取得
                SourceStr = Target.Address(False, False)
                ' CellNoToJigenCheck2 turns the address into the area number that the code below
                ' treats as 1, 2 or 3. A result of 0 sends the code to the fallback, which finds
                ' the area by the item name written in the cell.
                Shikibetu = DocClass.CellNoToJigenCheck2(SourceStr, ShuukeiJigenNo)
                '２区間指定から１区間指定へ置き換える
                If Shikibetu = 0 Then
                    Dim wWORK_String As String
                    Dim SyuukeiName As String        '集計名
                    wWORK_String = SourceStr
                    ' For a range such as "B3:D5", only the first cell "B3" is read.
                    If InStr(SourceStr, ":") <> 0 Then
                        wWORK_String = Left(SourceStr, InStr(SourceStr, ":") - 1)
                    End If
                    SyuukeiName = AppClass.ThisApplication.ActiveSheet.Range(wWORK_String).Text
                    SyuukeiName = Trim(SyuukeiName)
                    ' A trailing sort marker, the RANSORTINDEX string, is cut off so the bare name
                    ' can be matched. A name ending in the marker loses its last character.
                    If Right(SyuukeiName, 1).Equals(AppClass.cSub.GetDrsumString("RANSORTINDEX")) Then          ' データ情報ソート可能セルの場合
                        SyuukeiName = Left(SyuukeiName, SyuukeiName.Length - 1)
                    End If
                    ' レイアウトを取得
                    If DocClass.GetSyuukeiLayout = 1 Then
                        Shikibetu = DocClass.SyuukeiNameSearch(SyuukeiName, Target.Row, ShuukeiJigenNo)
                    Else
                        Shikibetu = DocClass.SyuukeiNameSearch(SyuukeiName, Target.Column, ShuukeiJigenNo)
                    End If
                    SourceStr = Target.Address(False)
                End If

                ' The menu opens only for a click that resolved to an area. Otherwise the function
                ' still returns True.
                If Shikibetu <> 0 Then
                    AppClass.ClickStatus = 1

                    ' The menu reads its inputs from these shared fields: the area, the dimension
                    ' number, the row and column after GetDispListIndex(1, ...) has worked on
                    ' them, and the narrowing dimension in InpPara6.
                    AppClass.cSub.InpPara1 = Shikibetu
                    AppClass.cSub.InpPara2 = ShuukeiJigenNo

                    RowInt = Target.Row
                    ColumnInt = Target.Column
                    DocClass.GetDispListIndex(1, RowInt, ColumnInt)
                    '
                    AppClass.cSub.InpPara3 = RowInt
                    AppClass.cSub.InpPara4 = ColumnInt

                    '②クリック操作項目　先行適用
                    AppClass.cSub.InpPara6 = _
                          DocClass.GetShiborikomiJigen(Shikibetu, ShuukeiJigenNo, 1)

                    ' DrCell keeps the clicked range for the menu processing that follows.
                    DrCell = Target

                    'レイアウトが単純ピポット以外の場合には、
                    'ピポット様式以降は自機能で処理
                    App_RightClickMenu(Shikibetu, Target)   '右クリックメユー表示

                    '以降にメニュー処理を追加
                    If AppClass.cSub.OutPara1 <> 0 Then
                        '行削除　(1)
                        If AppClass.cSub.OutPara1 = 1 Then

                            ' Delete counts area 3 on its own, but areas 1 and 2 together. For
                            ' example, 1 item in area 1 and 0 in area 2 gives 1, so the last item
                            ' cannot be removed and MSG_022 is shown.
                            If Shikibetu = 3 Then
                                JigenSuu = DocClass.GetJigenSuu(Shikibetu)
                            Else
                                JigenSuu = DocClass.GetJigenSuu(1) + _
                                            DocClass.GetJigenSuu(2)
                            End If

                            ' The removed item is not discarded. It is inserted into area 0 at
                            ' position GetJigenSuu(0).
                            If JigenSuu > 1 Then
                                '縦削除行へ
                                DocClass.DspDeleteJigen(Shikibetu, ShuukeiJigenNo)

                                '表示削除行を挿入行へ
                                DocClass.DspInsertJigen(0, DocClass.GetJigenSuu(0))

                                ReDrawCheck = True
                            Else
                                MsgBox(AppClass.cSub.GetDrsumString("MSG_022"),  _
                                       MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                            End If
                        ElseIf ((AppClass.cSub.OutPara1 = 2) Or _
                                (AppClass.cSub.OutPara1 = 10)) Then

                            '項目挿入　(2)
                            '縦列項目数
                            JigenSuu = DocClass.GetJigenSuu(1) + _
                                        DocClass.GetJigenSuu(2)

                            ' Insert allows fewer than 64 items. With 63 the insert goes ahead;
                            ' with 64, MSG_021 is shown. Area 3 is checked against its actually
                            ' displayed count instead of the sum of areas 1 and 2.
                            SetNo = 64

                            If Shikibetu = 3 Then
                                SetNo = 64
                                JigenSuu = DocClass.GetJigenJituDispSuu(Shikibetu)
                            End If

                            If JigenSuu < SetNo Then

                                '縦項目の表示数を一つへらす
                                GyouSuu = AppClass.cSub.OutPara2
                                ' The item numbered in OutPara2 is taken out of area 0. For code 2
                                ' it is inserted after the clicked dimension (ShuukeiJigenNo + 1);
                                ' for code 10 it is inserted at the clicked dimension's own
                                ' position.
                                DocClass.DspDeleteJigen(0, GyouSuu)

                                '挿入区間
                                If AppClass.cSub.OutPara1 = 2 Then
                                    DocClass.DspInsertJigen(Shikibetu, ShuukeiJigenNo + 1)
                                Else
                                    DocClass.DspInsertJigen(Shikibetu, ShuukeiJigenNo)
                                End If

                                ReDrawCheck = True
                            Else
                                MsgBox(AppClass.cSub.GetDrsumString("MSG_021"),  _
                                       MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                            End If

                            '---------------------------------------
                            '階層入れ替え
                        ElseIf AppClass.cSub.OutPara1 = 3 Then

                            ' Code 3 swaps the hierarchy and needs no count checks.
                            DocClass.JigenChenge()
                            ReDrawCheck = True

                        ElseIf ((AppClass.cSub.OutPara1 = 5) Or _
                               (AppClass.cSub.OutPara1 = 4) Or _
                               (AppClass.cSub.OutPara1 = 6) Or _
                               (AppClass.cSub.OutPara1 >= 7 And AppClass.cSub.OutPara1 <= 9)) Then

                            'ピボット様式時の個別処理
                            '5:メニュー表示（多重設定、ソート設定）
                            '4:個別処理（ソート設定）
                            '6:個別処理（多重設定）
                            ' 7 (sort by value), 8 (total layout, decimals) and 9 (filter, master, rank) redraw too.

                            ReDrawCheck = True      '再表示処理を行う
                            ' MenuMode2 marks codes 4 to 9, so that a -120010 result from the
                            ' redraw is reported with MSG_025.
                            MenuMode2 = True

                        End If

                        If ReDrawCheck = True Then

                            'シート再表示（一括処理）
                            Dim DisResult As Integer

                            ' SheetDisplayPro redraws the sheet once after any of the edits above.
                            ' A result of 0 means nothing more is done.
                            DisResult = AppClass.cSub.SheetDisplayPro(1, 2, DocClass)

                            If DisResult <> 0 Then

                                ' For codes 4 to 9, a -120010 result shows MSG_025 and sets the
                                ' display busy. Any other nonzero result, including 1, calls
                                ' Pause.
                                If (MenuMode2 = True) And (DisResult = -120010) Then
                                    MsgBox(AppClass.cSub.GetDrsumString("MSG_025"), _
                                            MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                                    '再表示ビジー状態に設定
                                    DocClass.SetDispBusy(True)

                                Else

                                    If DisResult = 1 Then
                                        '1ならば一時中止
                                        DocClass.Pause()
                                    Else
                                        DocClass.Pause()
                                    End If
                                End If
                            End If

                        End If

                    End If

                End If

                ' Reached on every path through the display sheet that did not leave early,
                ' whether or not a menu was shown.
                App_RightClick = True
            End If
            DocClass.SetShDfDbEvent(False)
            DocClass.SetSheetBusy(False)

        Catch ex As Exception
            ' On an exception, both flags are cleared the same way, and the value set so far is
            ' returned.
            DocClass.SetShDfDbEvent(False)
            DocClass.SetSheetBusy(False)
        End Try

        Return App_RightClick
    End Function

End Class
