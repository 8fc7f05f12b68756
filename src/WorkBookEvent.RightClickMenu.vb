' Builds a throw-away right-click popup menu in Excel's CommandBars, shows it, and turns what the
' user picked into result codes. App_RightClickMenu first deletes any bar already named SMENU_NAME
' and adds a fresh popup. It then fills two item combo boxes and builds one of two branches of
' buttons, popups and combos: one when Id is 1 or 2, the other for any other Id. The layout,
' captions, pressed states and enabled states all come from DocClass and AppClass.cSub. Many of
' the controls are kept in class-level fields. After ShowPopup the selections are read back into
' AppClass.cSub.OutPara1 and OutPara2, or written straight into DocClass, and the bar is deleted
' by name at the end, including after a caught exception.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office

Partial Public Class WorkBookEvent : Implements IDisposable
    '右クリックメニュー
    Private Sub App_RightClickMenu(ByVal Id As Integer, ByVal rn As Excel.Range)
        '定義
        Dim a As Integer
        ' SMenuBar is first the loop variable that finds and deletes old bars, and is then
        ' reassigned to the new popup that every control below is added to.
        Dim SMenuBar As Microsoft.Office.Core.CommandBar = Nothing
        Dim Sub1 As Microsoft.Office.Core.CommandBarControl = Nothing
        Dim Sub11 As Microsoft.Office.Core.CommandBarControl = Nothing
        Dim BControl As Microsoft.Office.Core.CommandBarButton = Nothing
        ' CountItemBar and JiItemBar are built for every Id and read after the popup closes. A
        ' nonzero ListIndex on either means the user picked an item.
        Dim CountItemBar As Microsoft.Office.Core.CommandBarComboBox = Nothing
        ' GCalBar is only created in the branch for Id values other than 1 and 2. It is only read
        ' back when Id is 3, which falls in that branch.
        Dim GCalBar As Microsoft.Office.Core.CommandBarComboBox = Nothing
        Dim JiItemBar As Microsoft.Office.Core.CommandBarComboBox = Nothing
        Dim Sub2 As Microsoft.Office.Core.CommandBarControl = Nothing
        ' SqlBar stays Nothing unless the filter-pattern popup is built, and the check after
        ' ShowPopup tests for Nothing before touching it.
        Dim SqlBar As Microsoft.Office.Core.CommandBarComboBox = Nothing

        ' flag1 becomes True only when the filter button group is added. It then decides whether
        ' the next button opens its own separator group.
        Dim flag1 As Boolean
        '2008/10/07 コピー&ペースト
        Dim FCount As ArrayList = New ArrayList
        ' OldSelect keeps SqlBar's ListIndex from before the popup, so a different index
        ' afterwards counts as a new choice. FCount maps each SqlBar position back to the record
        ' number in the filter pattern string: ListIndex k maps to FCount(k - 1).
        Dim OldSelect As Integer
        ' pi is the shared counter for every loop in this method. Each loop sets its own start, so
        ' no value carries over between loops.
        Dim pi As Integer
        ' SelectItemId remembers GCalBar's starting ListIndex so that a change made in the popup
        ' can be detected after it closes.
        Dim SelectItemId As Integer

        '2008/07/27 計算パターンのシート間コピー対応 
        Dim WidthId As String = ""
        ' srtItemKata holds the selected item's type name. The same five numeric names are tested
        ' both when GCalBar is filled and when its choice is written back, so the two tests must
        ' stay identical.
        Dim srtItemKata As String
        ' PArry holds the tab-separated fields of one record: field 0 is used as an id and field 1
        ' as the visible caption.
        Dim PArry() As String
        ' FIndex holds the records of a string split on "*@/-*". Element 0 is the record count and
        ' elements 1 and up are the records.
        Dim FIndex() As String
        Dim PostItemData As CommonTypeDef.PostExpressList
        ' OutPara1 is reset to 0 first. A caller that sees 0 after return therefore knows that
        ' none of the checks after ShowPopup set a result code.
        Try
            '2011/05/20 リボン版 start
            AppClass.cSub.OutPara1 = 0
            '2011/05/20 リボン版 end
            '既存メニューが存在する場合は、一旦削除
            For Each SMenuBar In AppClass.ThisApplication.CommandBars
                ' The enumeration can yield Nothing, which is skipped. Every bar whose Name equals
                ' SMENU_NAME is deleted, so the Add below starts from a single fresh bar rather
                ' than stacking on one left from an earlier call.
                If SMenuBar Is Nothing Then
                Else
                    If SMenuBar.Name = SMENU_NAME Then
                        ' Deleting here removes the bar from the application's CommandBars
                        ' collection as well as from the loop.
                        SMenuBar.Delete()
                    End If
                End If
            Next

            'スマートメニューの追加
            SMenuBar = AppClass.ThisApplication.CommandBars.Add(SMENU_NAME, Microsoft.Office.Core.MsoBarPosition.msoBarPopup)
            'スマートメニューの項目の追加
            MakeGroupItems()

            'フィルター項目群の登録
            Dim PostItemIdAry As ArrayList = New ArrayList
            ' PostItemIdAry grows in lockstep with JiItemBar: each AddItem on that combo is
            ' followed by exactly one id string added here. Item k of the combo (1-based
            ' ListIndex) therefore maps to PostItemIdAry(k - 1), and every later lookup depends on
            ' that pairing.
            PostItemIdAry.Clear()

            '集計項目の追加
            JiItemBar = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlComboBox)
            ' Captions are looked up by key through GetDrsumString. The combo is 70 wide and shows
            ' up to 20 lines before scrolling.
            JiItemBar.Caption = AppClass.cSub.GetDrsumString("PMENU_000")
            JiItemBar.Width = 70
            JiItemBar.DropDownLines = 20

            ' With ItemsGroup empty, every entry of axis 0 is listed, from 0 to GetJigenSuu(0) -
            ' 1. Otherwise only the entries named in ItemsGroup are listed, in ItemsGroup order.
            If ItemsGroup.Count = 0 Then
                For pi = 0 To DocClass.GetJigenSuu(0) - 1
                    ' For Id 1 or 2, entries for which ItemMultipleCheck returns True are left
                    ' out. For any other Id, every entry is listed.
                    If Id = 1 Or Id = 2 Then
                        If ItemMultipleCheck(0, pi, Id, False) = False Then
                            ' The caption comes from GetJigen and the stored id from GetJigenId,
                            ' both taken at the same index pi, so caption and id stay paired.
                            JiItemBar.AddItem(DocClass.GetJigen(0, pi))
                            PostItemIdAry.Add(CStr(DocClass.GetJigenId(0, pi)))
                        End If
                    Else
                        JiItemBar.AddItem(DocClass.GetJigen(0, pi))
                        PostItemIdAry.Add(CStr(DocClass.GetJigenId(0, pi)))
                    End If
                Next
                ' Worked example: a string "2*@/-*10<Tab>A*@/-*11<Tab>B" splits into {"2",
                ' "10<Tab>A", "11<Tab>B"}. The loop below then runs for pi 1 to 2, adding captions
                ' "s@A" and "s@B" and ids "10" and "11".
                FIndex = Split(DocClass.GetSqlFunctionCustom, "*@/-*")
                ' FIndex(0) is a string and is converted to the loop bound implicitly under Option
                ' Strict Off. A count of "0" runs no iterations.
                For pi = 1 To FIndex(0)
                    PArry = Split(FIndex(pi), vbTab)
                    ' The "s@" prefix goes only on the caption. The id added to PostItemIdAry is
                    ' PArry(0) without any prefix.
                    JiItemBar.AddItem("s@" + PArry(1))
                    PostItemIdAry.Add(PArry(0))
                Next pi
                '満たされていはいけない前提時の集計項目群
                FIndex = Split(CStr(DocClass.GetSpecialPattern), "*@/-*")
                ' Same record format as above, with the same "s@" caption prefix. Only the source
                ' string differs.
                For pi = 1 To FIndex(0)
                    PArry = Split(FIndex(pi), vbTab)
                    JiItemBar.AddItem("s@" + PArry(1))
                    PostItemIdAry.Add(PArry(0))
                Next
            Else
                '項目のグルーピングありの場合
                For pi = 0 To ItemsGroup.Count - 1
                    ' GetJigenIdToIndex turns the grouped id into an index. That index is held in
                    ' the String WidthId and converted back implicitly wherever an index is
                    ' expected.
                    WidthId = DocClass.GetJigenIdToIndex(ItemsGroup(pi))
                    If Id = 1 Or Id = 2 Then
                        ' The same Id 1 or 2 filter is applied as in the ungrouped path, but it is
                        ' given the converted index rather than a loop position.
                        If ItemMultipleCheck(0, WidthId, Id, False) = False Then
                            JiItemBar.AddItem(DocClass.GetJigen(0, WidthId))
                            ' In the grouped path the ItemsGroup value itself is stored as the id,
                            ' not a value from GetJigenId.
                            PostItemIdAry.Add(ItemsGroup(pi))
                        End If
                    Else
                        JiItemBar.AddItem(DocClass.GetJigen(0, WidthId))
                        PostItemIdAry.Add(ItemsGroup(pi))
                    End If
                Next
            End If

            '2008/07/24 ポスト>>
            If Id = 3 Then
                '計算パターン対応
                '2008/09/17 コピー
                '集計項目の追加
                '2009/01/06 ポスト項目
                For pi = 0 To DocClass.GetPostListCount - 1
                    ' Each post list entry adds its ListName with an "@" prefix to the combo and
                    ' its ListId as a string to PostItemIdAry, keeping the lockstep pairing.
                    PostItemData = DocClass.GetPostListData(pi)
                    JiItemBar.AddItem("@" & PostItemData.ListName)
                    PostItemIdAry.Add(CStr(PostItemData.ListId))
                Next pi

                ' This string and the two below use the same count-then-records format. They are
                ' only added when Id is 3.
                FIndex = Split(DocClass.GetPostCalPatterInfo, "*@/-*")
                For pi = 1 To FIndex(0)
                    PArry = Split(FIndex(pi), vbTab)
                    ' "@", "@@" and "@*" prefixes mark the source of each entry in the captions
                    ' only. The ids are stored unprefixed.
                    JiItemBar.AddItem("@" + PArry(1))
                    PostItemIdAry.Add(PArry(0))
                Next pi
                '外部集計パターン
                FIndex = Split(DocClass.GetExtPostInfo, "*@/-*")
                For pi = 1 To FIndex(0)
                    PArry = Split(FIndex(pi), vbTab)
                    JiItemBar.AddItem("@@" + PArry(1))
                    PostItemIdAry.Add(PArry(0))
                Next pi

                '連携-外部集計パターン運用
                FIndex = Split(DocClass.GetExtItemInfo, "*@/-*")
                For pi = 1 To FIndex(0)
                    PArry = Split(FIndex(pi), vbTab)
                    JiItemBar.AddItem("@*" + PArry(1))
                    PostItemIdAry.Add(PArry(0))
                Next pi

            End If
            'ポスト集計パターン対応
            JiItemBar.Text = ""
            ' Clearing Text and setting ListIndex to 0 leaves nothing selected. Because of this,
            ' any nonzero ListIndex read after ShowPopup can only come from a user pick.
            JiItemBar.ListIndex = 0

            ''追加ボタンの非活性処理
            If JiItemBar.ListCount = 0 Then
                ' An empty list greys the combo out, so a pick, and the result code it would
                ' produce, cannot happen.
                JiItemBar.Enabled = False
            End If

            'フィルター項目群の登録
            '集計項目の追加
            CountItemBar = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlComboBox)
            ' CountItemBar is built from the same sources, with the same filters and in the same
            ' order as JiItemBar, but without adding ids. Its selection is later resolved through
            ' JiItemBar's PostItemIdAry, so the two fill sequences must stay identical.
            CountItemBar.Caption = AppClass.cSub.GetDrsumString("PMENU_001")
            CountItemBar.Width = 70
            CountItemBar.DropDownLines = 20

            ' The ungrouped and grouped paths mirror those of JiItemBar above, step for step.
            If ItemsGroup.Count = 0 Then
                '項目のグルーピングなしの場合
                For pi = 0 To DocClass.GetJigenSuu(0) - 1
                    If Id = 1 Or Id = 2 Then
                        If ItemMultipleCheck(0, pi, Id, False) = False Then
                            CountItemBar.AddItem(DocClass.GetJigen(0, pi))
                        End If
                    Else
                        CountItemBar.AddItem(DocClass.GetJigen(0, pi))
                    End If
                Next
                ' Same split format and "s@" prefix as for JiItemBar. No id is recorded here.
                FIndex = Split(DocClass.GetSqlFunctionCustom, "*@/-*")
                For pi = 1 To FIndex(0)
                    PArry = Split(FIndex(pi), vbTab)
                    CountItemBar.AddItem("s@" + PArry(1))
                Next pi
                '満たされていはいけない前提時の集計項目群
                FIndex = Split(CStr(DocClass.GetSpecialPattern), "*@/-*")
                For pi = 1 To FIndex(0)
                    PArry = Split(FIndex(pi), vbTab)
                    CountItemBar.AddItem("s@" + PArry(1))
                Next
            Else
                '項目のグルーピングありの場合
                For pi = 0 To ItemsGroup.Count - 1
                    ' Same WidthId conversion and ItemMultipleCheck filter as in the JiItemBar
                    ' grouped path.
                    WidthId = DocClass.GetJigenIdToIndex(ItemsGroup(pi))
                    If Id = 1 Or Id = 2 Then
                        If ItemMultipleCheck(0, WidthId, Id, False) = False Then
                            CountItemBar.AddItem(DocClass.GetJigen(0, WidthId))
                        End If
                    Else
                        CountItemBar.AddItem(DocClass.GetJigen(0, WidthId))
                    End If
                Next
            End If
            '2008/07/24 ポスト>>
            If Id = 3 Then
                '計算パターン対応
                '集計項目の追加
                '2009/01/06 ポスト項目
                For pi = 0 To DocClass.GetPostListCount - 1
                    ' The Id 3 additions follow the same order as for JiItemBar: post list, post
                    ' patterns, external post, then external items.
                    PostItemData = DocClass.GetPostListData(pi)
                    CountItemBar.AddItem("@" & PostItemData.ListName)
                Next pi
                FIndex = Split(DocClass.GetPostCalPatterInfo, "*@/-*")
                For pi = 1 To FIndex(0)
                    PArry = Split(FIndex(pi), vbTab)
                    CountItemBar.AddItem("@" + PArry(1))
                Next pi
                '外部集計パターン
                FIndex = Split(DocClass.GetExtPostInfo, "*@/-*")
                For pi = 1 To FIndex(0)
                    PArry = Split(FIndex(pi), vbTab)
                    CountItemBar.AddItem("@@" + PArry(1))
                Next pi
                '連携-外部集計パターン運用
                FIndex = Split(DocClass.GetExtItemInfo, "*@/-*")
                For pi = 1 To FIndex(0)
                    PArry = Split(FIndex(pi), vbTab)
                    CountItemBar.AddItem("@*" + PArry(1))
                Next pi
            End If
            'ポスト集計パターン
            CountItemBar.Text = ""
            ' Same reset as for JiItemBar: after this, ListIndex 0 means no pick.
            CountItemBar.ListIndex = 0

            ''追加ボタンの非活性処理
            If CountItemBar.ListCount = 0 Then
                ' CountItemBar is disabled on its own count, independently of JiItemBar.
                CountItemBar.Enabled = False
            End If

            ' The rest of the menu splits here. Id 1 or 2 builds the first layout, and any other
            ' Id value builds the second layout in the Else branch.
            If Id = 1 Or Id = 2 Then
                'かぞえる・・・
                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_003")
                ' Worked example: counts of 1 and 0 give a sum of 1, so the button is disabled.
                ' Counts of 1 and 1 give 2, so it stays enabled.
                If (DocClass.GetJigenJituDispSuu(1) + DocClass.GetJigenJituDispSuu(2)) <= 1 Then Sub11.Enabled = False
                ' The button is kept in the class field Del. The next statements reuse Sub11 for
                ' other controls, so Del is the only reference that still points to this button.
                Del = Sub11
                'べつけいさん>>
                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_004")
                ' BeginGroup draws a separator above this popup in the menu.
                Sub11.BeginGroup = True


                ' The child is added by looking the popup up again by the caption just set, so the
                ' lookup key and the caption must be built from the same GetDrsumString key.
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_004")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_020")
                Proper1 = BControl
                ' Sub11 still refers to the PMENU_004 popup here, so the whole popup, not only the
                ' button just added, is disabled when the two counts sum to 1 or less.
                If (DocClass.GetJigenJituDispSuu(1) + DocClass.GetJigenJituDispSuu(2)) <= 1 Then Sub11.Enabled = False

                '20090326 データライザー上でいからつ以外を選択してメニューを右クリックして、「べつけいさん」をクリックし、
                '                   「べつーたん」でない項目を表示しようとすると「アプリケーションエラー」が発生する 20090330
                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)

                ' This popup is filled below with three buttons whose pressed state reflects
                ' GetSortId with category 2.
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_021")

                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_021")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_022")
                ' The three buttons act as a radio group for GetSortId category 2. The button
                ' whose value (0, 1 or 2) matches is shown pressed, and any other value leaves all
                ' three unpressed.
                If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) = 0 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper21 = BControl
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_021")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_023")
                If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) = 1 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper22 = BControl
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_021")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_024")
                If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) = 2 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper23 = BControl
                '>>

                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                ' Id 1 reads GetSyuukeiGSortCId1 and Id 2 reads GetSyuukeiRSortCId1. Each path
                ' uses its own captions, but both store their buttons into Proper51 and Proper52.
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_051")
                If Id = 1 Then
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_051")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_052")
                    ' A value of 1 presses the first button and 0 presses the second. Any other
                    ' value presses neither.
                    If DocClass.GetSyuukeiGSortCId1() = 1 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    Proper51 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_051")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_053")
                    If DocClass.GetSyuukeiGSortCId1() = 0 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    Proper52 = BControl
                Else
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_051")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_054")
                    If DocClass.GetSyuukeiRSortCId1() = 1 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    Proper51 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_051")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_055")
                    If DocClass.GetSyuukeiRSortCId1() = 0 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    Proper52 = BControl
                End If

                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_056")
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_056")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_057")
                ' The two buttons mirror GetTotalDisp: True presses the first, False presses the
                ' second, so exactly one is always down.
                If DocClass.GetTotalDisp() = True Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper53 = BControl
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_056")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_058")
                If DocClass.GetTotalDisp() = False Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper54 = BControl

                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_025")
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_025")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_026")
                ' Same radio pattern as above, for GetSortId category 3 with values 0 and 1.
                If DocClass.GetSortId(AppClass.cSub.InpPara1, 3, AppClass.cSub.InpPara2) = 0 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper31 = BControl
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_025")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_027")
                If DocClass.GetSortId(AppClass.cSub.InpPara1, 3, AppClass.cSub.InpPara2) = 1 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper32 = BControl

                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_028")
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_028")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_029")
                ' Same radio pattern again, for GetSortId category 4 with values 0 and 1.
                If DocClass.GetSortId(AppClass.cSub.InpPara1, 4, AppClass.cSub.InpPara2) = 0 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper41 = BControl
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_028")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_030")
                If DocClass.GetSortId(AppClass.cSub.InpPara1, 4, AppClass.cSub.InpPara2) = 1 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper42 = BControl

                ' flag1 is reset before the gated block below, which may set it.
                flag1 = False
                ' The filter buttons appear only when operation group 6 is False and group 10 is
                ' True. Both conditions must hold.
                If AppClass.cSub.OperationControlGroup(6) = False Then
                    If AppClass.cSub.OperationControlGroup(10) = True Then

                        If Id = 1 Then
                            '新しくセルの座標を取得する
                            a = rn.Column
                            ' For Id 1 the active cell's column is passed with selector 2, and for
                            ' Id 2 the row is passed with selector 1. Either way a holds that
                            ' coordinate for the status check below.
                            AppClass.cSub.GetDispListIndexId(2, a, DocClass.GetStartkiten())
                        Else
                            '新しくセルの座標を取得する
                            a = rn.Row
                            AppClass.cSub.GetDispListIndexId(1, a, DocClass.GetStartkiten())
                        End If

                        '2008/06/25 指定除外アクティブセルの座標の状況をチェックする
                        If DocClass.GetMdiActionStatus(Id, a, 4) = 1 Then
                            ' Status 1 for this coordinate with code 4 adds the three filter
                            ' buttons and sets flag1.
                            flag1 = True

                            'しぼる・・・
                            Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                            Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_005")
                            Sub11.BeginGroup = True
                            ' Kept in the class field Shibori, as the other buttons are kept in
                            ' their own fields.
                            Shibori = Sub11

                            '条件が表示されていれば・・・
                            '2010/07/29 縮小かリモートの時は無効
                            '            cdatalizer3.6.5
                            If DocClass.GetShiboriCtl() = 1 Or DocClass.GetShiboriCtl() = 3 Then
                                ' A GetShiboriCtl value of 1 or 3 disables this button. The same
                                ' test is repeated for each of the three filter buttons.
                                Sub11.Enabled = False
                            End If

                            '2008/03/06
                            '条件削除・・・　条件削除ボタン追加
                            Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                            Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_091")
                            ' The delete button stays enabled only when the relevant search id is
                            ' non-empty. Which search id is checked depends on GetJigenCtl.
                            DCondDel = Sub11

                            ' A GetJigenCtl value of 0 checks GetKSearchId, and any other value
                            ' checks GetDSearchId. An empty string from the one checked disables
                            ' the button.
                            If DocClass.GetJigenCtl(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2) = 0 Then
                                If DocClass.GetKSearchId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2).Length = 0 Then Sub11.Enabled = False
                            Else
                                '2008/01/16
                                '行軸の時は行軸
                                If DocClass.GetDSearchId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2).Length = 0 Then Sub11.Enabled = False
                            End If

                            '2010/07/29 縮小、リモートは無効（複数の絞込みがあるため)
                            '            cdatalizer3.6.5
                            If DocClass.GetShiboriCtl() = 1 Or DocClass.GetShiboriCtl() = 3 Then
                                ' The GetShiboriCtl check runs after the search-id check, so
                                ' either condition alone leaves the button disabled.
                                Sub11.Enabled = False
                            End If

                            '条件設定・・・ '20081009 追加
                            Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                            Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_108")
                            ' The third filter button follows the same GetShiboriCtl rule.
                            ShiboriSet = Sub11

                            '2010/07/29 縮小、リモートは無効（複数の絞込みがあるため)
                            '            cdatalizer3.6.5
                            If DocClass.GetShiboriCtl() = 1 Or DocClass.GetShiboriCtl() = 3 Then
                                Sub11.Enabled = False
                            End If
                        End If  '-----2008/06/25
                    End If
                End If

                '連携版対応
                'Excelのばあい
                If AppClass.cSub.IsDatalizerExpress = False Then
                    ' These two buttons exist only when IsDatalizerExpress is False.
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_092")
                    '連携
                    MasterLink = Sub11

                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_110")
                    '2008/10/17 指定除外有効
                    If flag1 = False Then
                        ' When the filter group was not added, this button opens its own separator
                        ' group. When the group was added, it joins the group above.
                        Sub11.BeginGroup = True
                    End If
                    DispRank = Sub11
                End If
                '2008/06/02 計算パターン連携版以外の時表示する・・・しぼる・・・"指定除外データの設定"
                If AppClass.cSub.OperationControlGroup(4) = False Then
                    ' Shown only when operation group 4 is False. The same field SqlCalc is also
                    ' assigned in the other branch.
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_111")
                    SqlCalc = Sub11
                End If

                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_006")
                ' FilterBlock(1) returning True greys out this button.
                If AppClass.frmUtility.FilterBlock(1) = True Then
                    Sub11.Enabled = False
                End If
                Chenge = Sub11

                If (AppClass.cSub.IsDatalizerExpress = False) Then  '計算パターン
                    If AppClass.cSub.OperationControlGroup(7) = False Then
                        ' The pattern string is split before the index test. Its records are only
                        ' used when the test passes.
                        FIndex = Split(DocClass.GetFilterPattern, "*@/-*")
                        ' The filter-pattern popup is built only when GetJigenJituDispIndex for
                        ' InpPara1 equals InpPara2. The same test guards reading SqlBar after the
                        ' popup closes.
                        If DocClass.GetJigenJituDispIndex(AppClass.cSub.InpPara1) = AppClass.cSub.InpPara2 Then
                            Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                            Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_100")
                            BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_100")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                            BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_094")
                            FilterEdit = BControl
                            ' SqlBar is added as a combo inside the PMENU_100 popup, between the
                            ' edit and off buttons.
                            SqlBar = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_100")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlComboBox)
                            SqlBar.Caption = AppClass.cSub.GetDrsumString("PMENU_101")

                            BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_100")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                            BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_103")
                            FilterOff = BControl
                            ' The off button is disabled when GetSelectFilterPatternIndex is below
                            ' 1.
                            If DocClass.GetSelectFilterPatternIndex() < 1 Then
                                BControl.Enabled = False
                            End If

                            '何もセットされていない場合の処理
                            If FIndex(0).Equals("0") Then
                                ' With a count of "0" the combo stays empty and disabled, with
                                ' ListIndex and OldSelect both 0. Its Enabled check after the
                                ' popup then skips the write-back.
                                SqlBar.ListIndex = 0
                                OldSelect = 0
                                SqlBar.Enabled = False
                            Else
                                ' a starts at 1, the blank first item. It stays 1 unless a
                                ' record's field 8 is "1".
                                a = 1
                                FCount.Add(0)
                                SqlBar.AddItem("")
                                For pi = 1 To UBound(FIndex)
                                    PArry = Split(FIndex(pi), vbTab)
                                    If PArry(2).Equals("1") Then
                                        SqlBar.AddItem(PArry(1))
                                        FCount.Add(pi)
                                        ' Only records whose field 2 is "1" are listed. When field
                                        ' 8 is "1", a becomes FCount.Count, which equals the
                                        ' 1-based ListIndex of the item just added. Worked
                                        ' example: the blank is item 1, so the first listed record
                                        ' becomes item 2 with FCount = {0, pi} and a = 2. If
                                        ' several records have field 8 set to "1", the last one
                                        ' wins.
                                        If PArry(8).Equals("1") Then a = FCount.Count
                                    End If
                                Next
                                SqlBar.Text = ""
                                ' The preselected item and OldSelect are set together, so an
                                ' unchanged selection is ignored after the popup closes.
                                SqlBar.ListIndex = a
                                OldSelect = a
                            End If
                        End If

                    End If
                End If

                ' The format popups are built only when operation group 5 is False.
                If AppClass.cSub.OperationControlGroup(5) = False Then

                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_084")
                    Sub11.BeginGroup = True
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_084")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_078")
                    ' Format1 is shown pressed while GetBaseEdit is True.
                    If DocClass.GetBaseEdit() Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    Format1 = BControl
                    ' Id 1 uses GetJSyoshikiAll for the second button and Id 2 uses
                    ' GetCSyoshikiAll, storing the button in Format2 or Format3. After the If,
                    ' BControl is that second button, and GetBaseEdit disables it.
                    If Id = 1 Then
                        BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_084")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                        BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_080")
                        If DocClass.GetJSyoshikiAll() Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                        '2008/06/02
                        Format2 = BControl
                    Else
                        '追加------------
                        BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_084")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                        BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_080")
                        If DocClass.GetCSyoshikiAll() Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                        '2008/06/02
                        Format3 = BControl
                        '---------------
                    End If
                    '2008/06/02
                    If DocClass.GetBaseEdit() Then BControl.Enabled = False

                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_009")

                    If Id = 1 Then
                        ' SEvent ends up naming whichever of the two following popups stays
                        ' enabled. Trace with GetBaseEdit False: if GetJSyoshikiAll is True, the
                        ' PMENU_009 popup is disabled and SEvent is set to PMENU_047, which stays
                        ' enabled. If it is False, PMENU_047 is disabled and SEvent is set to
                        ' PMENU_009. With GetBaseEdit True both popups are disabled and SEvent
                        ' ends as PMENU_009.
                        If DocClass.GetBaseEdit() = True Or DocClass.GetJSyoshikiAll() = True Then
                            Sub11.Enabled = False
                            SEvent = AppClass.cSub.GetDrsumString("PMENU_047")
                        End If
                        Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                        Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_047")
                        '非活性
                        '2008/06/02
                        If DocClass.GetBaseEdit() = True Or DocClass.GetJSyoshikiAll() = False Then
                            Sub11.Enabled = False
                            SEvent = AppClass.cSub.GetDrsumString("PMENU_009")
                        End If
                    Else
                        '追加-----------------------
                        If DocClass.GetBaseEdit() = True Or DocClass.GetCSyoshikiAll() = True Then
                            Sub11.Enabled = False
                            SEvent = AppClass.cSub.GetDrsumString("PMENU_064")
                        End If
                        Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                        Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_064")
                        '非活性
                        If DocClass.GetBaseEdit() = True Or DocClass.GetCSyoshikiAll() = False Then
                            Sub11.Enabled = False
                            SEvent = AppClass.cSub.GetDrsumString("PMENU_009")
                        End If
                        '---------------------------------
                    End If
                    ' The seven format buttons are added under the popup named by SEvent, which
                    ' the block above always assigns. Their menu order puts the PMENU_015 button
                    ' (FormatSet6) before PMENU_014 (FormatSet5).
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_010")
                    FormatSet1 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_011")
                    FormatSet2 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_012")
                    FormatSet3 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_013")
                    FormatSet4 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_015")
                    FormatSet6 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_014")
                    FormatSet5 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_044")
                    FormatSet7 = BControl
                End If

            Else
                'しぼる
                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                ' In this branch the first button is enabled only when GetJigenJituDispSuu(3) is
                ' greater than 1.
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_003")

                If DocClass.GetJigenJituDispSuu(3) <= 1 Then Sub11.Enabled = False
                Del = Sub11

                'べつけいさん>>
                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_031")
                Sub11.BeginGroup = True

                '追加201989
                If DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2) > 1000 _
                           AndAlso AppClass.cSub.IsCustomAllItemId(DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2)) = False _
                                Then
                    ' Worked example: an id of 1500 that IsCustomAllItemId rejects disables the
                    ' popup, while an id of 900 leaves it enabled. Both conditions must hold for
                    ' the popup to be disabled.
                    Sub11.Enabled = False
                End If

                ' GCalBar lives inside the PMENU_031 popup. Its starting and final ListIndex drive
                ' the SetSortId write-back after the popup closes.
                GCalBar = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_031")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlComboBox)
                GCalBar.Width = 200

                '2008/08/08 データタイプによる集計項目の表示の変更
                '選択しているアイテムのデータタイプを取得
                srtItemKata = DocClass.GetJigenKata(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2)
                ' For the five numeric type names the combo gets twelve choices. Any other type
                ' name gets only two.
                If srtItemKata.Equals("INTEGER") Or srtItemKata.Equals("INT") Or _
                    srtItemKata.Equals("DOUBLE") Or srtItemKata.Equals("REAL") Or _
                    srtItemKata.Equals("NUMERIC") Then

                    For pi = 0 To 11
                        ' The key is built from 32 + pi, giving "PMENU_032" for pi 0 through
                        ' "PMENU_043" for pi 11. This only stays in that three-digit form while 32
                        ' + pi remains two digits.
                        GCalBar.AddItem(AppClass.cSub.GetDrsumString("PMENU_0" & (32 + pi)))
                    Next
                    '2008/08/08 データタイプによる集計項目対応のため
                    GCalBar.ListIndex = AppClass.cSub.SyuukeiDispIdConvert(0, DocClass.GetSortId(AppClass.cSub.InpPara1, 1, AppClass.cSub.InpPara2))
                Else
                    '文字項目は  出現する  ユニークする
                    GCalBar.AddItem(AppClass.cSub.GetDrsumString("PMENU_036"))
                    ' The two text choices reuse keys PMENU_036 and PMENU_043, which are numeric
                    ' positions 5 and 12 in the list above.
                    GCalBar.AddItem(AppClass.cSub.GetDrsumString("PMENU_043"))

                    ' Text items default to position 1.
                    GCalBar.ListIndex = 1
                    If AppClass.cSub.SyuukeiDispIdConvert(0, _
                            DocClass.GetSortId(AppClass.cSub.InpPara1, 1, AppClass.cSub.InpPara2)) = 12 Then
                        ' When the stored sort id converts to 12, position 2 is selected instead.
                        ' The write-back later maps position 1 to 5 and position 2 to 12.
                        GCalBar.ListIndex = 2
                    End If
                End If

                ' The starting index is captured after the defaults are applied, so only a change
                ' made by the user differs from it.
                SelectItemId = GCalBar.ListIndex

                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_004")

                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_004")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_020")
                ' This branch stores its first PMENU_004 button in Proper22, the same field used
                ' for a sort button in the other branch.
                Proper22 = BControl

                ' When IsDatalizerExpress is True, the whole popup is disabled if the count is 1
                ' or less. Otherwise only its first button is disabled by that count, and three
                ' more radio buttons for GetSortId category 2 values 2, 3 and 4 are added.
                If AppClass.cSub.IsDatalizerExpress = True Then
                    '速報
                    'この時点ではめにゅーひょうじしないようにする。
                    '2008/02/05
                    If DocClass.GetJigenJituDispSuu(3) <= 1 Then Sub11.Enabled = False
                Else
                    If DocClass.GetJigenJituDispSuu(3) <= 1 Then BControl.Enabled = False
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_004")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_120")
                    Proper98 = BControl
                    ' Each of the three buttons is pressed only when GetSortId returns its own
                    ' value: 2, 3 or 4 in turn.
                    If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) = 2 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_004")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_121")
                    Proper99 = BControl
                    If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) = 3 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_004")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_122")
                    Proper100 = BControl
                    If DocClass.GetSortId(AppClass.cSub.InpPara1, 2, AppClass.cSub.InpPara2) = 4 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    '--------------------------------------------------------------------
                End If
                '2008/02/06

                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                ' The two layout buttons mirror GetSyuukeiLayout values 0 and 1. Any other value
                ' leaves neither pressed.
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_065")
                Sub11.BeginGroup = True
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_065")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_066")
                If DocClass.GetSyuukeiLayout() = 0 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper61 = BControl
                BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_065")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_067")
                If DocClass.GetSyuukeiLayout() = 1 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                Proper62 = BControl

                Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_068")
                If DocClass.GetSyuukeiGyoSuu() <> 0 Then
                    ' The caption gets a suffix with the row label and row count when
                    ' GetSyuukeiGyoSuu is nonzero. Otherwise the suffix shows the column label and
                    ' column count. Worked example: a row count of 5 appends " (label,5)".
                    Sub11.Caption = Sub11.Caption & " (" & AppClass.cSub.GetDrsumString("PMENU_069") & "," & DocClass.GetSyuukeiGyoSuu() & ")"
                Else
                    '列数
                    Sub11.Caption = Sub11.Caption & " (" & AppClass.cSub.GetDrsumString("PMENU_075") & "," & DocClass.GetSyuukeiRetuSuu() & ")"
                End If

                ' The button is kept in Proper71 with its count already in the caption, which
                ' reflects the counts at the time the menu was built.
                Proper71 = Sub11


                '★2008/01/12
                '**************************************************
                If (DocClass.SSortCtlDataInfo()) Then
                    ' The sort popup is built only when SSortCtlDataInfo returns True.
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_019")
                    Sub11.BeginGroup = True
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_019")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_094")
                    Sortc = BControl

                    ' The two dynamic sort buttons are added only for ids below 3000. The first
                    ' button of the popup is always added.
                    If DocClass.GetJigenId(AppClass.cSub.InpPara1, AppClass.cSub.InpPara2) < 3000 Then
                        '2011-03-23
                        '並び替え動的変更
                        BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_019")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                        BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_095")
                        SortcSet = BControl

                        BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_019")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                        BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_102")
                        SortcSet2 = BControl
                    End If

                    '2011-03-23
                    If (SumSortMenueFilterCheck() = False) Then
                        ' After it is built, the whole sort popup is disabled when
                        ' SumSortMenueFilterCheck returns False.
                        Sub11.Enabled = False
                    End If
                End If
                '***************************************************
                '連携
                If AppClass.cSub.OperationControlGroup(4) = False Then
                    ' This group needs operation group 4 to be False. Its three middle buttons
                    ' also need IsDatalizerExpress to be False.
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_008")
                    Pcalc = Sub11

                    'Excelのばあい
                    If AppClass.cSub.IsDatalizerExpress = False Then
                        Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                        Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_123")
                        PcalPtn = Sub11

                        Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                        Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_124")
                        LizerCalc = Sub11

                        Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                        Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_125")
                        ExtLnk = Sub11
                    End If

                    ' SqlCalc in this branch gets the same caption key, PMENU_111, as in the first
                    ' branch.
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_111")
                    SqlCalc = Sub11
                End If

                '連携版対応
                If DocClass.GetMdiActionSumTitle.Equals("1") Then
                    'ランキング
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlButton)
                    ' The ranking button appears only when GetMdiActionSumTitle equals "1"
                    ' exactly.
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_093")
                    Ranking = Sub11
                End If

                ''2008/06/02 計算パターン連携版以外の時表示する
                If AppClass.cSub.OperationControlGroup(5) = False Then

                    ' The format section of this branch mirrors the first branch, but it adds a
                    ' third button, Format5, driven by GetGSyoshiki, and both Format4 and Format5
                    ' are disabled while GetBaseEdit is True.
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_084")
                    Sub11.BeginGroup = True
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_084")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_078")
                    If DocClass.GetBaseEdit() Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    Format1 = BControl

                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_084")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_080")
                    ' Format4 reflects GetSSyoshikiAll, the value that also decides below which
                    ' popup receives the seven format buttons.
                    If DocClass.GetSSyoshikiAll() Then BControl.State = Office.Core.MsoButtonState.msoButtonDown

                    Format4 = BControl

                    If DocClass.GetBaseEdit() Then BControl.Enabled = False
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_084")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_079")
                    If DocClass.GetGSyoshiki() Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    Format5 = BControl
                    If DocClass.GetBaseEdit() Then BControl.Enabled = False
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_009")

                    ' '非活性
                    If DocClass.GetBaseEdit() = True Or DocClass.GetSSyoshikiAll() = True Then
                        ' Same SEvent trace as in the first branch, using GetSSyoshikiAll and the
                        ' PMENU_048 popup: with GetBaseEdit False, SEvent names the popup that
                        ' stays enabled, and with GetBaseEdit True it names PMENU_009.
                        Sub11.Enabled = False
                        SEvent = AppClass.cSub.GetDrsumString("PMENU_048")
                    End If
                    '単一行--------------------------------------------------
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_048")
                    If DocClass.GetBaseEdit() = True Or DocClass.GetSSyoshikiAll() = False Then
                        Sub11.Enabled = False
                        SEvent = AppClass.cSub.GetDrsumString("PMENU_009")
                    End If
                    '**********************************************<<
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    ' The seven buttons and their menu order, with FormatSet6 before FormatSet5,
                    ' are the same as in the first branch.
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_010")
                    FormatSet1 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_011")
                    FormatSet2 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_012")
                    FormatSet3 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_013")
                    FormatSet4 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_015")
                    FormatSet6 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_014")
                    FormatSet5 = BControl
                    BControl = SMenuBar.Controls(SEvent).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_044")
                    FormatSet7 = BControl
                    '************************************************************************
                    '4行*****************************************************
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_045")
                    ' The PMENU_045 popup is disabled when GetBaseEdit is True or GetGSyoshiki is
                    ' False. Its six buttons go into the FormatSetT fields.
                    If DocClass.GetBaseEdit() = True Or DocClass.GetGSyoshiki() = False Then Sub11.Enabled = False
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_045")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_010")
                    FormatSetT1 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_045")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_011")
                    FormatSetT2 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_045")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_012")
                    FormatSetT3 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_045")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_013")
                    FormatSetT4 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_045")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_014")
                    FormatSetT5 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_045")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_044")
                    FormatSetT7 = BControl
                    '==================================================================================
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_046")
                    ' PMENU_046 follows the same enable rule as PMENU_045, and its buttons go into
                    ' the FormatSetGT fields.
                    If DocClass.GetBaseEdit() = True Or DocClass.GetGSyoshiki() = False Then Sub11.Enabled = False
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_046")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_010")
                    FormatSetGT1 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_046")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_011")
                    FormatSetGT2 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_046")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_012")
                    FormatSetGT3 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_046")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_013")
                    FormatSetGT4 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_046")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_014")
                    FormatSetGT5 = BControl
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_046")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_044")
                    FormatSetGT7 = BControl
                    '-----------------------------------------------------------
                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_070")
                    ' The digit popup is disabled while GetBaseEdit is True. Its five buttons act
                    ' as a radio group for GetSyoShikiKetaId values 1 to 5.
                    If DocClass.GetBaseEdit() Then Sub11.Enabled = False


                    '2008/08/07 数値の５行を追加　共通メニューフォームの名前の格納する配列も特別集計も変更
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_070")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_071")
                    Proper81 = BControl
                    ' Only the button whose value equals GetSyoShikiKetaId is pressed. A value
                    ' outside 1 to 5 leaves all five unpressed.
                    If DocClass.GetSyoShikiKetaId = 1 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown

                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_070")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_072")
                    Proper82 = BControl
                    If DocClass.GetSyoShikiKetaId = 2 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown

                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_070")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_073")
                    '2009/02/04 計算パターンの場合使用可
                    If DocClass.GetGSyoshiki = False Then
                        ' The third digit button is also disabled when GetGSyoshiki is False, even
                        ' while its popup is enabled.
                        BControl.Enabled = False
                    End If
                    Proper83 = BControl
                    If DocClass.GetSyoShikiKetaId = 3 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    ' ''　追加
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_070")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_074")
                    Proper84 = BControl
                    If DocClass.GetSyoShikiKetaId = 4 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown

                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_070")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    ' The fifth caption comes from a key in the PROP_ family rather than PMENU_.
                    BControl.Caption = AppClass.cSub.GetDrsumString("PROP_067")
                    Proper85 = BControl
                    If DocClass.GetSyoShikiKetaId = 5 Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    '----------------------------------------------------------------------------------------

                    Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                    Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_087")
                    If DocClass.GetBaseEdit() Then Sub11.Enabled = False
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_087")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_071")
                    Proper91 = BControl
                    ' The two buttons mirror GetTotalDispSet, True for the first and False for the
                    ' second. The second is also disabled when GetGSyoshiki is False.
                    If DocClass.GetTotalDispSet = True Then BControl.State = Office.Core.MsoButtonState.msoButtonDown

                    '***********************************************'
                    BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_087")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                    BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_073")
                    '2009/02/04 計算パターンの場合使用可
                    If DocClass.GetGSyoshiki = False Then
                        BControl.Enabled = False
                    End If
                    Proper92 = BControl
                    If DocClass.GetTotalDispSet = False Then BControl.State = Office.Core.MsoButtonState.msoButtonDown
                    '*************************************************---------------------
                    '最終行太字
                    If ExcelApi.GetExcelVersion(AppClass) = 1 Then
                        If ExcelApi.IsConditionFormatInfo(AppClass, DocClass, 0) = True Then
                            Sub11 = SMenuBar.Controls.Add(Office.Core.MsoControlType.msoControlPopup)
                            Sub11.Caption = AppClass.cSub.GetDrsumString("PMENU_112")
                            BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_112")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                            BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_113")
                            Proper93 = BControl

                            BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_112")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                            BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_114")
                            Proper94 = BControl
                            ' Codes 4, 3 and 6 enable the second, third and fourth buttons one by
                            ' one. The first and last buttons are always enabled once the popup
                            ' exists.
                            If ExcelApi.IsConditionFormatInfo(AppClass, DocClass, 4) = False Then BControl.Enabled = False
                            BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_112")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                            BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_115")
                            Proper95 = BControl
                            If ExcelApi.IsConditionFormatInfo(AppClass, DocClass, 3) = False Then BControl.Enabled = False

                            BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_112")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                            BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_116")
                            Proper96 = BControl
                            If ExcelApi.IsConditionFormatInfo(AppClass, DocClass, 6) = False Then BControl.Enabled = False


                            BControl = SMenuBar.Controls(AppClass.cSub.GetDrsumString("PMENU_112")).Controls.Add(Type:=Office.Core.MsoControlType.msoControlButton)
                            BControl.Caption = AppClass.cSub.GetDrsumString("PMENU_117")
                            Proper97 = BControl
                        End If
                    End If

                End If

            End If

            'メニュー表示-----------------

            SMenuBar.ShowPopup()
            ' A nonzero JiItemBar pick sets code 10. OutPara2 first holds the 0-based position,
            ' which is then replaced by the index of the id stored at that position. Worked
            ' example: picking item 3 reads PostItemIdAry(2) and passes that id to
            ' GetJigenIdToIndex.
            If JiItemBar.ListIndex <> 0 Then
                AppClass.cSub.OutPara1 = 10  'ItemDelDivn
                AppClass.cSub.OutPara2 = JiItemBar.ListIndex - 1
                AppClass.cSub.OutPara2 = DocClass.GetJigenIdToIndex(PostItemIdAry(AppClass.cSub.OutPara2))    '20090206 対処
            End If

            '追加20090206
            If CountItemBar.ListIndex <> 0 Then
                ' A CountItemBar pick sets code 2 and is resolved through JiItemBar's id list,
                ' relying on both combos having identical fill order. Because this check runs
                ' after the JiItemBar check, it overrides it when both combos were changed.
                AppClass.cSub.OutPara1 = 2
                AppClass.cSub.OutPara2 = CountItemBar.ListIndex - 1
                AppClass.cSub.OutPara2 = DocClass.GetJigenIdToIndex(PostItemIdAry(AppClass.cSub.OutPara2))    '20090206
            End If
            '*****************************************************
            'add start 20090128
            If AppClass.cSub.IsDatalizerExpress = False Then
                ' The filter write-back applies only when IsDatalizerExpress is False and Id is
                ' not 3, under the same index test that built SqlBar.
                If Id <> 3 Then
                    'update start 20090210 
                    If DocClass.GetJigenJituDispIndex(AppClass.cSub.InpPara1) = AppClass.cSub.InpPara2 Then
                        'update end 20090210
                        If Not SqlBar Is Nothing Then
                            ' A disabled SqlBar, which happens when there were no records, is
                            ' skipped, as is an unchanged index.
                            If SqlBar.Enabled = True Then
                                If SqlBar.ListIndex <> OldSelect Then
                                    ' FCount turns the combo position back into the record number.
                                    ' Worked example: ListIndex 2 gives FCount(1), the first
                                    ' listed record, while the blank item at ListIndex 1 gives
                                    ' FCount(0), which is 0. Code 9 overrides any code set above.
                                    DocClass.SelectFilterPatternIndex(FCount.Item(SqlBar.ListIndex - 1), "1")
                                    AppClass.cSub.OutPara1 = 9  'FilterChange 2008/02/29
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            '2008/07/25
            If Id = 3 Then
                ' For Id 3, a GCalBar index different from SelectItemId writes the new sort id for
                ' category 1 and sets code 4, the last override.
                If SelectItemId <> GCalBar.ListIndex Then
                    If srtItemKata.Equals("INTEGER") Or srtItemKata.Equals("INT") Or _
             srtItemKata.Equals("DOUBLE") Or srtItemKata.Equals("REAL") Or _
                     srtItemKata.Equals("NUMERIC") Then
                        ' Numeric items convert the list position back with
                        ' SyuukeiDispIdConvert(1, ...), the inverse direction of the 0 call used
                        ' when the combo was filled.
                        DocClass.SetSortId(AppClass.cSub.InpPara1, 1, AppClass.cSub.InpPara2, AppClass.cSub.SyuukeiDispIdConvert(1, GCalBar.ListIndex))
                    Else
                        ' Text items first write the value for position 5. Position 2 then
                        ' overwrites it with the value for 12, matching how the two text choices
                        ' were preselected.
                        DocClass.SetSortId(AppClass.cSub.InpPara1, 1, AppClass.cSub.InpPara2, AppClass.cSub.SyuukeiDispIdConvert(1, 5))
                        If GCalBar.ListIndex = 2 Then
                            DocClass.SetSortId(AppClass.cSub.InpPara1, 1, AppClass.cSub.InpPara2, AppClass.cSub.SyuukeiDispIdConvert(1, 12))
                        End If
                    End If

                    AppClass.cSub.OutPara1 = 4
                End If
            End If

            '例外処理
        Catch ex As Exception
            ' Any exception is shown in an error message box and not rethrown. OutPara1 keeps
            ' whatever code had been set before the failure.
            MessageBox.Show(ex.Message, ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Runs after both normal completion and a caught exception, so the popup is removed from
        ' CommandBars by name each time the method ends.
        AppClass.ThisApplication.CommandBars(SMENU_NAME).Delete()

    End Sub

End Class
