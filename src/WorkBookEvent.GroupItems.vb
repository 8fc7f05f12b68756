' Builds the de-duplicated list of grouping item names from a delimited setting string held by
' DocClass, and decides whether sum and sort menu actions are allowed under the current filters.
' MakeGroupItems rebuilds ItemsGroup from scratch on each call. The two check functions only read
' DocClass and AppClass state and return True unless a blocking condition is found.
Option Compare Text
Option Explicit On
Option Strict On

Imports System
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Microsoft.Win32

Partial Public Class WorkBookEvent : Implements IDisposable

    '-------------------------------------------------------------------------------
    '　集計GROUPアイテム作成
    '-------------------------------------------------------------------------------
    Private Sub MakeGroupItems()
        ' The list is cleared before the early exit, so an empty setting string leaves ItemsGroup
        ' empty rather than stale.
        ItemsGroup.Clear()
        Dim tmp As String = Me.DocClass.GetItemsGroupItem()
        If tmp.Length = 0 Then Exit Sub

        Dim colon() As String
        Dim val() As String
        Dim i, j, p As Integer
        Dim exist As Boolean

        ' Records are separated by the literal "*@/-*". Within a record, colons and commas are
        ' treated alike, so both act as field separators.
        colon = Split(tmp, "*@/-*", -1, CompareMethod.Binary)
        For i = 0 To UBound(colon)
            tmp = Replace(colon(i), ":", ",")
            val = Split(tmp, ",", -1, CompareMethod.Binary)
            For j = 0 To UBound(val)
                ' A record tagged "F" contributes every field after the tag. Any other record also
                ' skips its second field. For example, "F:a,b" adds a and b, while "X:k,a" adds
                ' only a.
                If val(0).Equals("F") Then
                    If j > 0 Then
                        exist = False
                        ' A linear scan with Equals keeps each name once, in first-seen order,
                        ' even when it appears in several records.
                        For p = 0 To ItemsGroup.Count - 1
                            If ItemsGroup.Item(p).Equals(val(j)) Then
                                exist = True
                                Exit For
                            End If
                        Next
                        If exist = False Then
                            ItemsGroup.Add(val(j))
                        End If
                    End If

                Else
                    If j > 1 Then
                        exist = False
                        For p = 0 To ItemsGroup.Count - 1
                            If ItemsGroup.Item(p).Equals(val(j)) Then
                                exist = True
                                Exit For
                            End If
                        Next
                        If exist = False Then
                            ItemsGroup.Add(val(j))
                        End If
                    End If

                End If
            Next
        Next i

    End Sub

    '-------------------------------------------------------------------------------
    '　集計・並び替えと上部フィルタ条件チェック
    '-------------------------------------------------------------------------------
    Private Function SumSortMenueFilterCheck() As Boolean

        Dim FPattern As New ArrayList
        Dim ret As Boolean = True

        Dim CEFData As String
        Dim tmp() As String

        ' Blocking is considered only when filter output flag 1 is set and a filter pattern is
        ' selected. In every other case the function returns True.
        If Me.DocClass.GetResFilterOutput1() = 1 Then
            If Me.DocClass.GetSelectFilterPatternIndex() > 0 Then
                FPattern = Me.AppClass.cNowDoc.GetFilterPatternData("")

                ' Entries 1 and 2 of the pattern data are tab-separated. A non-empty entry is
                ' expected to have at least three fields, and its third field is compared against
                ' "DBRANK".
                CEFData = CType(FPattern(1), String)
                If CEFData.Length <> 0 Then
                    tmp = Split(CEFData, vbTab, -1, CompareMethod.Binary)
                    If tmp(2).Equals("DBRANK") Then
                        ret = False
                    End If
                End If

                CEFData = CType(FPattern(2), String)
                If CEFData.Length <> 0 Then
                    tmp = Split(CEFData, vbTab, -1, CompareMethod.Binary)
                    If tmp(2).Equals("DBRANK") Then
                        ret = False
                    End If
                End If
            End If
        End If
        Return ret

    End Function

    '-------------------------------------------------------------------------------
    '　集計・並び替えと選択項目フィルタ条件チェック
    '-------------------------------------------------------------------------------
    Private Function SumSortSubMenueFilterCheck(ByVal Id As Integer, ByVal rn As Excel.Range) As Boolean

        Dim pos As Integer
        Dim tmp As String

        Dim ret As Boolean = True

        ' Id 1 locates the control data by the clicked cell's row, and any other Id locates it by
        ' the cell's column.
        If Id = 1 Then
            pos = rn.Row
            Me.AppClass.cSub.GetDispListIndexId(1, pos, Me.DocClass.GetStartkiten())
        Else
            pos = rn.Column
            Me.AppClass.cSub.GetDispListIndexId(2, pos, Me.DocClass.GetStartkiten())
        End If

        tmp = Me.DocClass.GetControlDataString(Id, pos)
        ' The check passes only if the stored control string converts with CInt. For example, "12"
        ' gives True, while "abc" or an empty string throws and gives False.
        Try
            pos = CInt(tmp)
        Catch ex As Exception
            ret = False
        End Try

        Return ret

    End Function

    '-------------------------------------------------------------------------------
    '　クラス解放
    '-------------------------------------------------------------------------------
    Public Sub Dispose() Implements IDisposable.Dispose


    End Sub

End Class
