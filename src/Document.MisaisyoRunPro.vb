' Builds a column description and a parameterised filter string from the document's dimension
' settings. MisaisyoRunPro fills the Mei* fields with column ids, names and sort values, and
' builds a search expression whose literal values are replaced by numbered $[n]$ placeholders,
' with a matching list of "$[n]$=value" pairs. It then copies these fields into Dthroughinfo.
' GetCLMDIConditionMake builds the same kind of expression and also adds each dimension's Ground
' condition. It picks its calculated-condition source by AppClass.cSub.PreviewRun and returns the
' string instead of storing it. Both results are laid out as the expression, a tab plus the system
' delimiter, then the value pairs, which is the layout both methods split back out of
' SearchCalConditionConvertLink results.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Data.OleDb
Imports System.Collections
Imports System.Math
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
Imports System.Runtime.CompilerServices
Imports Microsoft.Office.Interop.Excel.XlTable


Partial Public Class Document
    Implements IDisposable


    ''' <summary>
    ''' Needs dispinfo populated before the call; the sheet name goes into MeiSheetName, and every
    ''' Mei* field assigned below overwrites its earlier value.
    ''' </summary>
    Public Sub MisaisyoRunPro(ByVal sname As String)
        Dim CndForm As Boolean      'o^w(FALSE:ْls,TRUE:j)

        Dim TermArrayList As New ArrayList
        TermArrayList.Clear()

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim jgid As Integer
        Dim jcnt As Integer
        Dim cnt As Integer

        Dim kword1 As String
        Dim kword2 As String
        Dim kword3 As String
        Dim kword4 As String

        Dim dat3() As String

        Dim delimSearch As String


        ' delimSearch separates value pairs, and preceded by a tab it separates the expression
        ' from the pairs; every Split call below relies on that exact sequence.
        delimSearch = AppClass.cSub.GetSystemCondDelmit   'o^w

        'mĎtBhgbmMeiXVAbve
        MeiSearch = ""
        MeiColumnName = ""
        MeiColumnList = ""
        MeiFilePath = ""
        MeiType = 1
        MeiSheetName = sname
        MeiSortInfo = "0"

        '------------------------
        'sMeiXg`
        '------------------------
        jcnt = 0                'LY

        kword1 = ""             'LYID
        kword4 = ""

        ' Only dimensions whose GetSortId(1, 1, i) is 0 become columns; each one adds its id to
        ' kword1, its SortId5 entry to kword4 and its name to MeiColumnName in the same order, so
        ' position n in every list refers to the same column.
        For i = 0 To dispinfo.GJigenSuu - 1 Step 1
            If GetSortId(1, 1, i) <> 0 Then
                Continue For
            End If

            jgid = GetJigenId(1, i)
            If kword1.Length <> 0 Then
                kword1 = kword1 & ","                           'f~^`
            End If
            kword1 = kword1 & jgid                              'LYID
            If kword4.Length <> 0 Then
                kword4 = kword4 & ","                           'f~^`
            End If

            kword4 = kword4 & dispinfo.SortId5(i)           'LYú

            If MeiColumnName.Length <> 0 Then
                MeiColumnName = MeiColumnName & vbTab
            End If
            ' A dimension name containing a tab keeps only the text before the first tab, so
            ' "Area" & vbTab & "Code" contributes "Area".
            If VBStrings.InStr(GetJigen(1, i), vbTab) <> 0 Then
                MeiColumnName = MeiColumnName & VBStrings.Left(GetJigen(1, i), VBStrings.InStr(GetJigen(1, i), vbTab) - 1)
            Else
                MeiColumnName = MeiColumnName & GetJigen(1, i)
            End If

            jcnt = jcnt + 1
        Next

        ' For two qualifying dimensions with ids 3 and 7, MeiColumnList becomes "2,3,7" and
        ' MeiSortInfo "2," followed by their two SortId5 entries; with none qualifying both become
        ' "0," and MeiColumnName is just a line feed.
        MeiColumnTCnt = jcnt                'LYL NXz\
        MeiColumnList = jcnt & "," & kword1   'LYLߖ,jgid
        MeiColumnName = MeiColumnName & vbLf              'LY
        MeiSortInfo = jcnt & "," & kword4       'Vl


        '------------------------
        'sMeiw
        '------------------------
        kword1 = ""             'LYID
        ' kword1 collects the expression with placeholders, kword2 the matching "$[n]$=value"
        ' pairs, and cnt is the next placeholder number, starting at 1 here.
        kword2 = ""             'LYú
        cnt = 1                 'z
        CndForm = False         'ْls
        ' The loop covers the dimensions plus the custom and pattern SQL function entries; entries
        ' for which GetJigenIdEx returns -1 contribute nothing.
        For i = 0 To dispinfo.DJigenSuu + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() - 1
            k = GetJigenIdEx(i)
            If k <> -1 Then
                kword4 = GetKSearchId2(k)
                ' A dimension adds a group only when its condition is non-empty after
                ' DimensionConditionCheck and ShiboriCtl is 0 or 2.
                kword4 = AppClass.cSub.DimensionConditionCheck(kword4)
                If (kword4.Length <> 0) Then

                    If dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2 Then     '1:珀o@2:xꊇҏWɂOjo
                        If CndForm = True Then
                            If kword1.Length <> 0 Then
                                kword1 = kword1 & "&"
                            End If
                            kword1 = kword1 & "("
                            kword1 = kword1 & SearchConditionConvert(kword4, k)
                            kword1 = kword1 & ")"
                        Else
                            ' Each dimension adds one parenthesised group; groups are joined with
                            ' "&" in the expression and their pairs with delimSearch, both added
                            ' only from the second group on so neither string starts with a
                            ' separator.
                            If kword1.Length <> 0 Then
                                kword1 = kword1 & "&"
                                kword2 = kword2 & delimSearch
                            End If

                            TermArrayList = SearchConditionConvertArry(kword4, k)
                            kword1 = kword1 & "("

                            ' The first term becomes a placeholder; for each later term the first
                            ' character is copied into the expression as the joiner and the rest
                            ' becomes the value. With cnt=1 and terms "A" and "xB", kword1 gains
                            ' "($[1]$x$[2]$)" and kword2 gains "$[1]$=A", delimSearch, "$[2]$=B",
                            ' leaving cnt at 3.
                            For j = 0 To TermArrayList.Count - 1
                                If j = 0 Then
                                    kword1 = kword1 & "$[" & cnt & "]$"
                                    kword2 = (kword2 & "$[" & cnt & "]$=") + TermArrayList(j)
                                Else
                                    kword1 = kword1 & VBStrings.Left(CStr(TermArrayList(j)), 1)
                                    kword1 = kword1 & "$[" & cnt & "]$"
                                    kword2 = kword2 & delimSearch
                                    kword2 = kword2 & "$[" & cnt & "]$=" & VBStrings.Mid(CStr(TermArrayList(j)), 2)
                                End If
                                cnt = cnt + 1
                            Next

                            kword1 = kword1 & ")"
                        End If
                    End If
                End If
            End If
        Next

        ' MeiSearch is set to the dimension expression now so it is already correct if the
        ' calculated condition below comes back empty.
        MeiSearch = kword1          'tBgq

        'CVo
        'L Search---------------------------------------------------
        'ϊ
        kword4 = SearchCalConditionConvertLink(GetSearchConditionData(), cnt, 1)

        'A
        dat3 = Split(kword4, vbTab & delimSearch, , vbBinaryCompare)

        kword4 = dat3(0)                'vg
        kword3 = dat3(1)                'tBhl 
        ' The third field is converted implicitly to Integer and becomes the counter handed to the
        ' import-condition conversion.
        cnt = dat3(2)                   'Ԃ

        'ǉ
        If kword4.Length <> 0 Then
            ' With both parts present the calculated condition goes first, as "(calc)&(dims)", and
            ' its value pairs are placed before the dimension pairs.
            If kword1.Length <> 0 Then
                kword4 = "(" & kword4 & ")&"
                MeiSearch = kword4 & "(" & kword1 & ")"     'Lv
                kword2 = kword3 & delimSearch & kword2
            Else
                MeiSearch = kword4      'Lv
                kword2 = kword3
            End If
        End If
        '-------------------------------------------------------

        'L ExtSearch-----------------------------------------------
        'ϊ
        kword4 = SearchCalConditionConvertLink(dispinfo.InportSearch, cnt, 0)

        'A
        dat3 = Split(kword4, vbTab & delimSearch, , vbBinaryCompare)

        kword4 = dat3(0)                'vgTCg̃tBh l
        kword3 = dat3(1)                'vgTCg̃tBhs 

        'ǉ
        If kword4.Length <> 0 Then
            ' The existing expression is wrapped in parentheses before "&(import)" is appended so
            ' its "&"-joined groups stay together, and the import pairs go last in kword2.
            If MeiSearch.Length <> 0 Then
                kword4 = "&(" & kword4 & ")"
                MeiSearch = "(" & MeiSearch & ")" & kword4      'L
                kword2 = kword2 & delimSearch & kword3      'Lv
            Else
                MeiSearch = kword4  'L
                kword2 = kword3     'Lv
            End If
        End If
        '-------------------------------------------------------
        If CndForm = False Then
            ' The stored search is the expression, a tab and delimSearch, then all value pairs,
            ' for example "($[1]$)" & vbTab & delimSearch & "$[1]$=A".
            MeiSearch = MeiSearch & vbTab & delimSearch & kword2
        End If

        '-----------------------------------
        'sMeif[^Zbg
        '-----------------------------------
        Dthroughinfo.DthType = MeiType                      'f[^Zbgނo
        Dthroughinfo.DthColumnList = MeiColumnList          'LYޒlf[^
        ' MeiColumnJCnt is not assigned in this method, so Dthroughinfo receives whatever value it
        ' already holds.
        Dthroughinfo.DthColumnJCnt = MeiColumnJCnt          'LYޒlf[^
        Dthroughinfo.DthColumnTCnt = MeiColumnTCnt          'LYޒlf[^
        Dthroughinfo.DthColumnName = MeiColumnName          'LYf[^
        Dthroughinfo.DthFilePath = MeiFilePath              't@CpX,t@C
        Dthroughinfo.DthSheetName = MeiSheetName            'Sheet
        Dthroughinfo.DthSortInfo = MeiSortInfo              'VLYf[^ LYLߖ,LY1,LY2,...
    End Sub


    ''' <summary>
    ''' Returns the combined filter in the same layout as MeiSearch; it reads dispinfo and
    ''' AppClass.cSub but assigns no fields of its own.
    ''' </summary>
    Public Function GetCLMDIConditionMake() As String
        Dim TermArrayList As New ArrayList
        TermArrayList.Clear()

        Dim k As Integer
        Dim j As Integer
        Dim i As Integer
        Dim JiPtn As Boolean
        Dim cnt As Integer
        Dim cnt2 As Integer


        Dim kword2 As String
        Dim kword3 As String
        Dim kword4 As String
        Dim kword5 As String
        Dim kword9 As String
        Dim kword10 As String


        Dim dat3() As String

        Dim delimSearch As String
        Dim MainSearch As String
        Dim ExtSearch As String


        delimSearch = AppClass.cSub.GetSystemCondDelmit   'o^w

        kword4 = ""             'tBgbmw
        ' Dimension placeholders are numbered from 65 while Ground placeholders use the separate
        ' counter cnt2 from 1; MainSearch and kword4 hold the dimension expression and pairs,
        ' kword3 and ExtSearch the Ground ones.
        cnt = 65                '}X^Jnzi©̘AԁAߖónj

        'MainSearch
        MainSearch = ""             'C
        kword3 = ""                 'Ground
        ExtSearch = ""
        cnt2 = 1                    'Ground Ԃ
        JiPtn = False               'ْls

        ' This loop builds the main conditions exactly as in MisaisyoRunPro and also gathers each
        ' dimension's Ground condition from GetDSearchId2.
        For j = 0 To dispinfo.DJigenSuu + GetSqlFunctionCustomCount() + GetSqlFunctionPatternCount() - 1
            k = GetJigenIdEx(j)
            If k <> -1 Then
                kword5 = GetKSearchId2(k)
                kword5 = AppClass.cSub.DimensionConditionCheck(kword5)
                If (kword5.Length <> 0) Then
                    If dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2 Then     '1:珀o@2:xꊇҏWɂOjo
                        If JiPtn = True Then
                            If MainSearch.Length <> 0 Then
                                MainSearch = MainSearch & "&"
                            End If
                            MainSearch = MainSearch & "("
                            MainSearch = MainSearch & SearchConditionConvert(kword5, k)
                            MainSearch = MainSearch & ")"

                        Else
                            If MainSearch.Length <> 0 Then
                                MainSearch = MainSearch & "&"
                                kword4 = kword4 & delimSearch
                            End If

                            TermArrayList = SearchConditionConvertArry(kword5, k)
                            MainSearch = MainSearch & "("
                            For i = 0 To TermArrayList.Count - 1
                                If i = 0 Then
                                    MainSearch = MainSearch & "$[" & cnt & "]$"
                                    ' With cnt=65 and terms "A" and "xB", MainSearch gains
                                    ' "($[65]$x$[66]$)" and kword4 gains "$[65]$=A", delimSearch,
                                    ' "$[66]$=B".
                                    kword4 = (kword4 & "$[" & cnt & "]$=") + TermArrayList(i)
                                Else
                                    MainSearch = MainSearch & VBStrings.Left(CStr(TermArrayList(i)), 1)
                                    MainSearch = MainSearch & "$[" & cnt & "]$"
                                    kword4 = kword4 & delimSearch
                                    kword4 = kword4 & "$[" & cnt & "]$=" & VBStrings.Mid(CStr(TermArrayList(i)), 2)
                                End If
                                cnt = cnt + 1
                            Next
                            MainSearch = MainSearch & ")"
                        End If
                    End If
                End If

                'Ground
                If GetDSearchId2(k).Length <> 0 Then
                    ' A Ground condition equal to the checked dimension condition is skipped when
                    ' that condition was added, so the same filter is not added twice.
                    If Not GetDSearchId2(k).Equals(kword5) _
                            OrElse Not (dispinfo.ShiboriCtl = 0 Or dispinfo.ShiboriCtl = 2) Then
                        If JiPtn = True Then
                            If kword3.Length <> 0 Then
                                kword3 = kword3 & "&"
                            End If
                            kword3 = kword3 & "("
                            kword3 = kword3 & SearchConditionConvert(GetDSearchId2(k), k)
                            kword3 = kword3 & ")"

                        Else
                            ' Ground terms expand the same way into kword3 and ExtSearch, numbered
                            ' by cnt2; they are added even when the dimension's own condition was
                            ' empty or excluded by ShiboriCtl.
                            If kword3.Length <> 0 Then
                                kword3 = kword3 & "&"
                                ExtSearch = ExtSearch & delimSearch
                            End If

                            TermArrayList = SearchConditionConvertArry(GetDSearchId2(k), k)
                            kword3 = kword3 & "("
                            For i = 0 To TermArrayList.Count - 1
                                If i = 0 Then
                                    kword3 = kword3 & "$[" & cnt2 & "]$"
                                    ExtSearch = (ExtSearch & "$[" & cnt2 & "]$=") + TermArrayList(i)
                                Else
                                    kword3 = kword3 & VBStrings.Left(CStr(TermArrayList(i)), 1)
                                    kword3 = kword3 & "$[" & cnt2 & "]$"
                                    ExtSearch = ExtSearch & delimSearch
                                    ExtSearch = ExtSearch & "$[" & cnt2 & "]$=" & VBStrings.Mid(CStr(TermArrayList(i)), 2)
                                End If
                                cnt2 = cnt2 + 1
                            Next
                            kword3 = kword3 & ")"
                        End If
                    End If
                End If
            End If
        Next


        'vOCW擾
        kword2 = ""  'vOC̃tBh
        kword10 = ""  'vOC̃tBh̏

        ' When PreviewRun is 0 the saved search condition data is converted with mode 1, otherwise
        ' the preview condition with mode 0; both continue numbering from cnt after the dimension
        ' placeholders.
        If AppClass.cSub.PreviewRun = 0 Then
            'ϊ
            kword5 = SearchCalConditionConvertLink(GetSearchConditionData(), cnt, 1)
        Else
            'ϊ
            kword5 = SearchCalConditionConvertLink(AppClass.cSub.PreviewRunCond, cnt, 0)
        End If

        'A
        dat3 = Split(kword5, vbTab & delimSearch, , vbBinaryCompare)

        ' The split must give at least three fields, and the third becomes the placeholder counter
        ' for the import conversion.
        kword5 = dat3(0)    'vg Lv
        kword2 = dat3(1)    'vgtBh 
        cnt = dat3(2)       'Ԃ

        ' kword9 and kword10 stay empty unless PreviewRun is 0 and dispinfo.InportSearch is
        ' non-empty, so a preview run never includes the imported condition.
        kword9 = ""
        'ݒGNZeȏꍇ͒ljsȂ
        If (AppClass.cSub.PreviewRun = 0) Then

            'Externo^(InportSearch)̏ꍇ.
            If (dispinfo.InportSearch.Length <> 0) Then

                'ϊ
                kword9 = SearchCalConditionConvertLink(dispinfo.InportSearch, cnt, 0)
                'A
                dat3 = Split(kword9, vbTab & delimSearch, , vbBinaryCompare)

                kword9 = dat3(0)    'vg Lv
                kword10 = dat3(1)   'vgtBh 

            End If

        End If



        'CǌsꍇɕayMSearchɃZbg
        If kword5.Length <> 0 Then
            ' Parts are joined in a fixed order (calculated, dimension, Ground, imported), and the
            ' value pairs follow that same order; each branch below handles one combination of
            ' empty parts, and an empty part adds neither "&" nor delimSearch.
            If MainSearch.Length <> 0 Then
                MainSearch = "(" & kword5 & ")&(" & MainSearch & ")"    'L&C
                kword4 = kword2 & delimSearch & kword4                  'Lŝ̒l

                'Ground
                If kword3.Length <> 0 Then
                    If kword9.Length <> 0 Then
                        'Enquete͂ɏ[j[Ground,Externo^ɏ[j[
                        MainSearch = MainSearch & "&(" & kword3 & ")&(" & kword9 & ")"

                        'Lŝ̒l
                        kword4 = kword4 & delimSearch & ExtSearch & delimSearch & kword10
                    Else
                        ' For calculated "C", dimensions "D", Ground "G" and no import, the result
                        ' is "(C)&(D)&(G)", with pairs in the order kword2, dimension pairs,
                        ' ExtSearch.
                        MainSearch = MainSearch & "&(" & kword3 & ")"        'L&Ground
                        kword4 = kword4 & delimSearch & ExtSearch
                    End If
                Else
                    If kword9.Length <> 0 Then
                        'Ground͋ŁAExtSearch͏[j[
                        MainSearch = MainSearch & "&(" & kword9 & ")"

                        'Lŝ̒l
                        kword4 = kword4 & delimSearch & kword10
                    End If
                End If
            Else
                ' Without dimension conditions the calculated expression is used alone, and it is
                ' parenthesised only when something is appended, for example "(C)&(G)&(I)" with
                ' Ground and import present.
                MainSearch = kword5
                kword4 = kword2

                'Ground
                If kword3.Length <> 0 Then
                    If kword9.Length <> 0 Then
                        'Enquete͂ɏ[j[Ground,Externo^ɏ[j[
                        MainSearch = "(" & MainSearch & ")&(" & kword3 & ")&(" & kword9 & ")"

                        'Lŝ̒l
                        kword4 = kword4 & delimSearch & ExtSearch & delimSearch & kword10
                    Else
                        MainSearch = "(" & MainSearch & ")&(" & kword3 & ")"
                        kword4 = kword4 & delimSearch & ExtSearch
                    End If
                Else
                    If kword9.Length <> 0 Then
                        'Ground͋ŁAExtSearch͏[j[
                        MainSearch = "(" & MainSearch & ")&(" & kword9 & ")"

                        'Lŝ̒l
                        kword4 = kword4 & delimSearch & kword10
                    End If
                End If
            End If
        Else

            'LȂꍇGroundYD
            If kword3.Length <> 0 Then
                ' With no calculated condition, MainSearch and kword4 already hold only the
                ' dimension parts and are used as they are.
                If MainSearch.Length <> 0 Then
                    If kword9.Length <> 0 Then
                        'Enquete͂ɏ[j[Ground,Externo^ɏ[j[
                        MainSearch = "(" & MainSearch & ")&(" & kword3 & ")&(" & kword9 & ")"

                        'Lŝ̒l
                        kword4 = kword4 & delimSearch & ExtSearch & delimSearch & kword10
                    Else
                        'Hit Search,Enquete͂ɏ[j[
                        MainSearch = "(" & MainSearch & ")&(" & kword3 & ")"

                        'Lŝ̒l
                        kword4 = kword4 & delimSearch & ExtSearch
                    End If
                Else
                    If kword9.Length <> 0 Then
                        'Hit Search,Enquete͂ɏ[jLȂ
                        MainSearch = "(" & kword3 & ")&(" & kword9 & ")"

                        'Lŝ̒l
                        kword4 = ExtSearch & delimSearch & kword10
                    Else
                        MainSearch = kword3
                        kword4 = ExtSearch
                    End If
                End If
            Else
                ' With neither calculated nor Ground conditions, the import is appended to the
                ' dimension expression, or used alone if that is empty; if every part is empty
                ' MainSearch stays "".
                If kword9.Length <> 0 Then
                    If MainSearch.Length <> 0 Then
                        MainSearch = "(" & MainSearch & ")&(" & kword9 & ")"
                        kword4 = kword4 & delimSearch & kword10
                    Else
                        MainSearch = kword9
                        kword4 = kword10
                    End If
                End If
            End If
        End If

        If (JiPtn = False) Then
            ' The expression and value pairs are joined by a tab and delimSearch, so an all-empty
            ' filter comes back as just that separator.
            MainSearch = MainSearch & vbTab & delimSearch & kword4
        End If

        GetCLMDIConditionMake = MainSearch
    End Function

End Class
