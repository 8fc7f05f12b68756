' Finds the multi-dimension items that differ between two layouts, wdispinfo and dispinfo, and
' stores them in three FormatUpDateInfo holders. GetFormatNotItem makes two mirrored passes. Items
' of wdispinfo with no same-named, same-table, type-compatible partner in dispinfo go into both
' fitems and uitems. Items of dispinfo with no such partner in wdispinfo go into mitems.
' GetUpDateItemsInfo and SetUpDateItemsInfo read and replace those holders by a numeric selector,
' so their contents reflect the last GetFormatNotItem run unless a caller has overwritten them.
Imports System.Data.OleDb
Imports System.Management
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Datalizer.CommonTypeDef
Imports System.Security.Cryptography
Imports System.Web

Partial Public Class Document
    Implements IDisposable

    ''' <summary>
    ''' Rebuilds fitems, uitems and mitems from the current wdispinfo and dispinfo. Unmatched items
    ''' are gathered into four parallel comma-joined strings (name, related table, type, id), and
    ''' these are split back into FormatUpdate entries.
    ''' </summary>
    Private Sub GetFormatNotItem()
        Dim dtmp As Integer
        Dim wtmp As Integer
        Dim data As String
        Dim Rel As String
        Dim Kata As String
        Dim Iid As String
        Dim MultiCnt As Integer
        Dim UpDateFlg As Boolean

        Dim id() As String
        Dim kmi() As String
        Dim kmi2() As String
        Dim iids() As String

        data = ""
        Rel = ""
        Kata = ""
        Iid = ""

        ' Clears earlier results first. A holder with no differences ends with FormatUpCount 0 and
        ' a single empty slot at index 0.
        fitems.FormatUpCount = 0
        ReDim fitems.FormatUpdate(0)
        uitems.FormatUpCount = 0
        ReDim uitems.FormatUpdate(0)

        mitems.FormatUpCount = 0
        ReDim mitems.FormatUpdate(0)

        For wtmp = 0 To wdispinfo.DJigenSuu - 1

            '新規フォーマットの多次元部分でID以外の残項目
            UpDateFlg = True
            ' An item whose DJigenId is -1 keeps the flag True and is never recorded. Otherwise
            ' DJigenId is a 1-based index into JigenRel and JigenKata, hence the "- 1" on every
            ' lookup.
            If wdispinfo.DJigenId(wtmp) <> -1 Then

                '新規フォーマットIDがある場合
                UpDateFlg = False
                For dtmp = 0 To dispinfo.DJigenSuu - 1
                    If dispinfo.DJigenId(dtmp) <> -1 Then
                        ' A partner must have the same dimension name and the same related table;
                        ' only then are the item types compared.
                        If wdispinfo.DJigen(wtmp).Equals(dispinfo.DJigen(dtmp)) AndAlso wdispinfo.JigenRel(wdispinfo.DJigenId(wtmp) - 1).Equals(dispinfo.JigenRel(dispinfo.DJigenId(dtmp) - 1)) Then
                            '多次元種類・テーブルが同一の場合
                            If wdispinfo.JigenKata(wdispinfo.DJigenId(wtmp) - 1).Equals(dispinfo.JigenKata(dispinfo.DJigenId(dtmp) - 1)) Then
                                '項目型が一致してここには入ってこないはず
                                UpDateFlg = True
                            Else
                                '新規フォーマット側がCHARやVARCHARの場合
                                If wdispinfo.JigenKata(wdispinfo.DJigenId(wtmp) - 1).Equals("CHAR") Or wdispinfo.JigenKata(wdispinfo.DJigenId(wtmp) - 1).Equals("VARCHAR") Then
                                    ' Different type names still count as a match when both sides
                                    ' fall in one family: CHAR/VARCHAR, INTEGER/INT, or
                                    ' DOUBLE/REAL/NUMERIC.
                                    If dispinfo.JigenKata(dispinfo.DJigenId(dtmp) - 1).Equals("CHAR") Or dispinfo.JigenKata(dispinfo.DJigenId(dtmp) - 1).Equals("VARCHAR") Then UpDateFlg = True
                                End If

                                '新規フォーマット側がINTEGER or INTの場合
                                If wdispinfo.JigenKata(wdispinfo.DJigenId(wtmp) - 1).Equals("INTEGER") Or wdispinfo.JigenKata(wdispinfo.DJigenId(wtmp) - 1).Equals("INT") Then
                                    If dispinfo.JigenKata(dispinfo.DJigenId(dtmp) - 1).Equals("INTEGER") Or dispinfo.JigenKata(dispinfo.DJigenId(dtmp) - 1).Equals("INT") Then UpDateFlg = True
                                End If

                                '新規フォーマット側が DOUBLE / NUMERIC / REAL の場合
                                If wdispinfo.JigenKata(wdispinfo.DJigenId(wtmp) - 1).Equals("DOUBLE") Or wdispinfo.JigenKata(wdispinfo.DJigenId(wtmp) - 1).Equals("REAL") Or wdispinfo.JigenKata(wdispinfo.DJigenId(wtmp) - 1).Equals("NUMERIC") Then
                                    If dispinfo.JigenKata(dispinfo.DJigenId(dtmp) - 1).Equals("DOUBLE") Or dispinfo.JigenKata(dispinfo.DJigenId(dtmp) - 1).Equals("REAL") Or dispinfo.JigenKata(dispinfo.DJigenId(dtmp) - 1).Equals("NUMERIC") Then UpDateFlg = True
                                End If

                                '新規フォーマット側が NUMERICの場合、データ側が INTEGERの場合
                                If wdispinfo.JigenKata(wdispinfo.DJigenId(wtmp) - 1).Equals("NUMERIC") Then
                                    ' This extra rule is one-way. A new-format NUMERIC with a
                                    ' data-side INTEGER matches here, while the mirrored pass
                                    ' treats a data-side INTEGER against a new-format NUMERIC as
                                    ' unmatched.
                                    If dispinfo.JigenKata(dispinfo.DJigenId(dtmp) - 1).Equals("INTEGER") Then UpDateFlg = True
                                End If
                            End If
                        End If
                    End If
                    ' Stops at the first compatible partner. A same-named item with an
                    ' incompatible type leaves the flag False and the scan goes on through the
                    ' remaining dispinfo items.
                    If UpDateFlg = True Then Exit For
                Next dtmp

            End If

            '新規フォーマットIDが無いものは更新としてデータ作成
            If UpDateFlg = False Then
                '多次元名称
                If data.Length <> 0 Then data = data & ","
                ' The four strings grow in step, so position k in each list describes the same
                ' unmatched item.
                data = data & wdispinfo.DJigen(wtmp)

                '関連テーブル名
                If Rel.Length <> 0 Then Rel = Rel & ","
                Rel = Rel & wdispinfo.JigenRel(wdispinfo.DJigenId(wtmp) - 1)

                '項目型
                If Kata.Length <> 0 Then Kata = Kata & ","
                Kata = Kata & wdispinfo.JigenKata(wdispinfo.DJigenId(wtmp) - 1)

                '項目ID
                If Iid.Length <> 0 Then Iid = Iid & ","
                Iid = Iid & CStr(wdispinfo.DJigenId(wtmp))


            End If
        Next


        ' Runs only when at least one item was unmatched. Splitting yields arrays aligned by
        ' position, and fitems and uitems receive identical entries.
        If data.Length <> 0 Then
            id = Split(data, ",")
            kmi = Split(Rel, ",")
            kmi2 = Split(Iid, ",")
            iids = Split(Kata, ",")
            ReDim fitems.FormatUpdate(UBound(id))
            ReDim uitems.FormatUpdate(UBound(id))
            For MultiCnt = 0 To UBound(id)
                fitems.FormatUpdate(MultiCnt).ItemName = id(MultiCnt)
                uitems.FormatUpdate(MultiCnt).ItemName = id(MultiCnt)
                ' When the joined table string is empty, every MasterName is set to "" and kmi is
                ' not read.
                If Rel.Length <> 0 Then
                    fitems.FormatUpdate(MultiCnt).MasterName = kmi(MultiCnt)
                    uitems.FormatUpdate(MultiCnt).MasterName = kmi(MultiCnt)
                Else
                    fitems.FormatUpdate(MultiCnt).MasterName = ""
                    uitems.FormatUpdate(MultiCnt).MasterName = ""
                End If
                fitems.FormatUpdate(MultiCnt).itemid = kmi2(MultiCnt)
                uitems.FormatUpdate(MultiCnt).itemid = kmi2(MultiCnt)
                fitems.FormatUpdate(MultiCnt).ItemKata = iids(MultiCnt)
                uitems.FormatUpdate(MultiCnt).ItemKata = iids(MultiCnt)
                ' After the loop, the count equals the number of entries, UBound(id) + 1.
                fitems.FormatUpCount = MultiCnt + 1
                uitems.FormatUpCount = MultiCnt + 1
            Next
        End If


        ' The accumulators are cleared so the second pass starts from empty strings.
        data = ""
        Rel = ""
        Kata = ""
        Iid = ""

        ' Mirrors the first pass with the roles swapped: each dispinfo item is checked against the
        ' wdispinfo items.
        For wtmp = 0 To dispinfo.DJigenSuu - 1

            '新規フォーマットの多次元部分でID以外の残項目
            UpDateFlg = True

            If dispinfo.DJigenId(wtmp) <> -1 Then

                '新規フォーマットIDがある場合
                UpDateFlg = False
                For dtmp = 0 To wdispinfo.DJigenSuu - 1

                    If wdispinfo.DJigenId(dtmp) <> -1 Then

                        If dispinfo.DJigen(wtmp).Equals(wdispinfo.DJigen(dtmp)) AndAlso dispinfo.JigenRel(dispinfo.DJigenId(wtmp) - 1).Equals(wdispinfo.JigenRel(wdispinfo.DJigenId(dtmp) - 1)) Then

                            '多次元種類・テーブルが同一の場合
                            If dispinfo.JigenKata(dispinfo.DJigenId(wtmp) - 1).Equals(wdispinfo.JigenKata(wdispinfo.DJigenId(dtmp) - 1)) Then
                                '項目型が一致してここには入ってこないはず
                                UpDateFlg = True
                            Else
                                'データ側がCHARやVARCHARの場合
                                If dispinfo.JigenKata(dispinfo.DJigenId(wtmp) - 1).Equals("CHAR") Or dispinfo.JigenKata(dispinfo.DJigenId(wtmp) - 1).Equals("VARCHAR") Then
                                    If wdispinfo.JigenKata(wdispinfo.DJigenId(dtmp) - 1).Equals("CHAR") Or wdispinfo.JigenKata(wdispinfo.DJigenId(dtmp) - 1).Equals("VARCHAR") Then UpDateFlg = True
                                End If

                                'データ側がINTEGER or INTの場合
                                If dispinfo.JigenKata(dispinfo.DJigenId(wtmp) - 1).Equals("INTEGER") Or dispinfo.JigenKata(dispinfo.DJigenId(wtmp) - 1).Equals("INT") Then
                                    If wdispinfo.JigenKata(wdispinfo.DJigenId(dtmp) - 1).Equals("INTEGER") Or wdispinfo.JigenKata(wdispinfo.DJigenId(dtmp) - 1).Equals("INT") Then UpDateFlg = True
                                End If

                                'データ側が DOUBLE / NUMERIC / REAL の場合
                                If dispinfo.JigenKata(dispinfo.DJigenId(wtmp) - 1).Equals("DOUBLE") Or dispinfo.JigenKata(dispinfo.DJigenId(wtmp) - 1).Equals("REAL") Or dispinfo.JigenKata(dispinfo.DJigenId(wtmp) - 1).Equals("NUMERIC") Then
                                    If wdispinfo.JigenKata(wdispinfo.DJigenId(dtmp) - 1).Equals("DOUBLE") Or wdispinfo.JigenKata(wdispinfo.DJigenId(dtmp) - 1).Equals("REAL") Or wdispinfo.JigenKata(wdispinfo.DJigenId(dtmp) - 1).Equals("NUMERIC") Then UpDateFlg = True
                                End If

                                'データ側が NUMERICの場合、新規フォーマット側が INTEGERの場合
                                If dispinfo.JigenKata(dispinfo.DJigenId(wtmp) - 1).Equals("NUMERIC") Then
                                    ' Example: data type NUMERIC against new type INTEGER matches
                                    ' here. Data INTEGER against new NUMERIC fails every rule in
                                    ' this pass, so that item lands in mitems even though the
                                    ' first pass kept it out of fitems and uitems.
                                    If wdispinfo.JigenKata(wdispinfo.DJigenId(dtmp) - 1).Equals("INTEGER") Then UpDateFlg = True
                                End If
                            End If

                        End If
                    End If
                    If UpDateFlg = True Then Exit For

                Next dtmp

            End If

            '新規フォーマットIDが無いものは更新としてデータ作成
            If UpDateFlg = False Then
                '多次元名称
                If data.Length <> 0 Then data = data & ","
                data = data & dispinfo.DJigen(wtmp)

                '関連テーブル名
                If Rel.Length <> 0 Then Rel = Rel & ","
                Rel = Rel & dispinfo.JigenRel(dispinfo.DJigenId(wtmp) - 1)

                '項目型
                If Kata.Length <> 0 Then Kata = Kata & ","
                Kata = Kata & dispinfo.JigenKata(dispinfo.DJigenId(wtmp) - 1)

                '項目ID
                If Iid.Length <> 0 Then Iid = Iid & ","
                Iid = Iid & CStr(dispinfo.DJigenId(wtmp))
            End If

        Next
        If data.Length <> 0 Then
            id = Split(data, ",")
            kmi = Split(Rel, ",")
            kmi2 = Split(Iid, ",")
            iids = Split(Kata, ",")
            ' Only mitems is filled by this pass; fitems and uitems keep the first pass's results.
            ReDim mitems.FormatUpdate(UBound(id))
            For MultiCnt = 0 To UBound(id)
                mitems.FormatUpdate(MultiCnt).ItemName = id(MultiCnt)
                If Rel.Length <> 0 Then
                    mitems.FormatUpdate(MultiCnt).MasterName = kmi(MultiCnt)
                Else
                    mitems.FormatUpdate(MultiCnt).MasterName = ""
                End If
                mitems.FormatUpdate(MultiCnt).itemid = kmi2(MultiCnt)
                mitems.FormatUpdate(MultiCnt).ItemKata = iids(MultiCnt)
                mitems.FormatUpCount = MultiCnt + 1
            Next
        End If

    End Sub


    ''' <summary>
    ''' Selector 1 returns fitems, 2 returns uitems, and any other value, including 0 or negatives,
    ''' returns mitems.
    ''' </summary>
    Public Function GetUpDateItemsInfo(ByVal Id As Integer) As FormatUpDateInfo

        If Id = 1 Then
            Return fitems
        ElseIf Id = 2 Then
            Return uitems
        Else
            Return mitems
        End If

    End Function


    ''' <summary>
    ''' Uses the same selector mapping as GetUpDateItemsInfo, so any value other than 1 or 2
    ''' replaces mitems. A later GetFormatNotItem call overwrites whatever was set here.
    ''' </summary>
    Public Sub SetUpDateItemsInfo(ByVal Id As Integer, ByVal Data As FormatUpDateInfo)

        If Id = 1 Then
            fitems = Data
        ElseIf Id = 2 Then
            uitems = Data
        Else
            mitems = Data
        End If

    End Sub


End Class
