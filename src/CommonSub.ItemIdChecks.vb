' Option Strict Off is kept because Excel COM objects are used late-bound. The helpers share state
' that others set: CondMaskList, cmDisabledParam, cmDatalizerServerEdition and the current
' document in AppClass.cNowDoc. Condition strings are rewritten so that masked entries take true
' or false from the nearest logical operator, and masked spans are turned into display positions.
' Item IDs are sorted into category codes by numeric range and by lists held in the document, and
' many predicates test those codes. Other helpers map SQL type codes to names, check edition and
' feature flags, and open URLs in the embedded browser.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports AxSHDocVw
Imports ImageComboBoxControl
Imports System.Web
Imports Microsoft.Win32

Partial Public Class CommonSub
    Implements IDisposable


    ''' <summary>
    ''' Data is the expression text, then vbTab plus the delimiter, then delimiter-separated
    ''' name=value entries. Each entry whose 1-based position is in the comma-separated MaskData
    ''' gets a value of "true" or "false", taken from the logical operator beside the name in the
    ''' expression. Data must contain the separator, because DataSplit(1) is read at the end even
    ''' when MaskData is empty.
    ''' </summary>
    Public Function SearchCalConditionMaskCheck(ByVal Data As String, _
                                                ByVal MaskData As String) As String
        Dim Delmit As String

        Dim DataSplit(), DataSplit2() As String

        Dim i As Integer
        Dim s1 As String
        Dim s2 As String
        Dim sMask As String

        Dim i1, i2, i3 As Integer
        Dim b3 As Boolean
        Delmit = GetSystemCondDelmit()

        DataSplit = Split(Data, vbTab & Delmit)

        If MaskData.Length Then
            ' Wrapping the list in commas makes the position test exact, so ",1," does not match
            ' inside ",11,".
            sMask = "," & MaskData & ","

            DataSplit2 = Split(DataSplit(1), Delmit)

            For i = 0 To UBound(DataSplit2)


                If VBStrings.InStr(sMask, "," & CStr(i + 1) & ",") Then

                    ' The name is the text before the first "=". An entry with no "=" gives a
                    ' length of -1, which Left rejects.
                    s2 = Microsoft.VisualBasic.Left(DataSplit2(i), InStr(DataSplit2(i), "=") - 1)

                    ' This finds the first place the name occurs anywhere in the expression, so a
                    ' name that also appears inside an earlier token is matched there.
                    i1 = InStr(DataSplit(0), s2)
                    b3 = False
                    ' b3 sets the direction. True looks forward to the next operator and false
                    ' looks back to the previous one. The first entry always looks forward and the
                    ' last always looks back. A middle entry looks forward only when the name
                    ' directly follows "(" and is not directly followed by ")".
                    If i = 0 Then
                        b3 = True
                    ElseIf Not i = DataSplit2.Length - 1 Then
                        s1 = Microsoft.VisualBasic.Mid(DataSplit(0), i1 - 1, 1)
                        If s1.Equals("(") Then
                            b3 = True
                            s1 = Microsoft.VisualBasic.Mid(DataSplit(0), i1 + s2.Length, 1)
                            If s1.Equals(")") Then
                                b3 = False
                            End If
                        End If
                    End If
                    If b3 Then
                        s1 = Microsoft.VisualBasic.Mid(DataSplit(0), i1)

                        i2 = InStr(s1, "|")
                        i3 = InStr(s1, "&")
                        ' Looking forward gives "false" when no "&" follows or a "|" comes before
                        ' the first "&". For "(A=1|B=2)&C=3", entry A is at 2, the rest is
                        ' "A=1|B=2)&C=3", and "|" at 4 comes before "&" at 9, so A=false.
                        If i3 = 0 Or (i2 > 0 And i2 < i3) Then
                            s1 = "false"
                        Else
                            s1 = "true"
                        End If
                    Else

                        s1 = Microsoft.VisualBasic.Left(DataSplit(0), i1)

                        i2 = InStrRev(s1, "|")
                        i3 = InStrRev(s1, "&")
                        ' Looking back gives "false" when the nearest earlier operator is "|". If
                        ' neither operator is there, both positions are 0 and the result is
                        ' "true". For "(A=1|B=2)&C=3", B is at 6, and "(A=1|B" has "|" at 5 and no
                        ' "&", so B=false.
                        If i2 > i3 Then
                            s1 = "false"
                        Else
                            s1 = "true"
                        End If
                    End If

                    DataSplit2(i) = s2 & "=" & s1
                End If
            Next i

            ' Entries not named in the mask are joined back unchanged.
            DataSplit(1) = Join(DataSplit2, Delmit)

        End If
        ' Only the first two parts of Data are rebuilt, so any text after a second separator is
        ' dropped.
        s1 = DataSplit(0) & vbTab & Delmit & DataSplit(1)


        SearchCalConditionMaskCheck = s1
    End Function

    ''' <summary>
    ''' Empties CondMaskList, which SearchCalDisplayConvertMaskColor reads. Call it before the list
    ''' is filled for new text.
    ''' </summary>
    Public Sub SearchCalDisplayConvertMaskInit()
        CondMaskList.Clear()
    End Sub

    ''' <summary>
    ''' For each CondMaskList entry it returns a "start,length" string with a zero-based start. Data
    ''' with the mask markers removed is added as the last element. The list is empty when
    ''' CondMaskList is empty.
    ''' </summary>
    Public Function SearchCalDisplayConvertMaskColor(ByVal Data As String) As System.Collections.ArrayList
        Dim a As System.Collections.ArrayList
        Dim i1, i2, i3 As Integer
        Dim s1, s2, s3 As String

        s1 = Data

        SearchCalDisplayConvertMaskColor = New System.Collections.ArrayList
        SearchCalDisplayConvertMaskColor.Clear()
        ' a points to the function's own return value, so each Add goes into the list that is
        ' returned.
        a = SearchCalDisplayConvertMaskColor

        If CondMaskList.Count Then
            i1 = GetSystemCondMaskSt().Length

            For i3 = 0 To CondMaskList.Count - 1
                s2 = CStr(CondMaskList.Item(i3))
                ' The search runs on s1, from which the markers of earlier entries are already
                ' gone, so each position counts in text with those markers removed. An entry that
                ' is not found gives a start of "-1".
                i2 = InStr(s1, s2)

                s3 = CStr(i2 - 1)
                ' Suppose the marker is 3 characters and a 10-character entry is found at position
                ' 5. The element is then "4,8".
                s3 = s3 & "," & CStr(s2.Length - i1 + 1)
                a.Add(s3)

                ' Only the first remaining marker is removed, and it is matched without regard to
                ' case (CompareMethod.Text).
                s1 = Replace(s1, GetSystemCondMaskSt(), "", 1, 1, CompareMethod.Text)
            Next i3
            a.Add(s1)
        End If

        Return a

    End Function

    ''' <summary>
    ''' Returns 1 when ItemId is used in layout dimension 3 of the current document or in the sum
    ''' search patterns, and 0 otherwise. When Id is 1, a hit also shows a warning.
    ''' </summary>
    Public Function ItemIdSumConditionAndLayoutCheck(ByVal Id As Integer, ByVal ItemId As Integer, ByVal ItemName As String) As Integer
        Dim cHit As Integer
        Dim i3 As Integer
        Dim PatternDataRec() As String
        Dim i1 As Integer
        Dim s1 As String

        cHit = 0

        For i3 = 0 To AppClass.cNowDoc.GetJigenSuu(3) - 1
            If ItemId = AppClass.cNowDoc.GetJigenId(3, i3) Then
                cHit = 1
                Exit For
            End If
        Next i3

        If cHit = 0 Then
            If Not AppClass.cNowDoc.GetSumSearchCal.Equals("") Then
                ' Records are split on "*@/-*". The item ID is the text between the first "[" and
                ' the first "]", so "[1203]..." gives 1203. A record with no "]" is skipped, and
                ' text that is not a number makes CInt throw.
                PatternDataRec = Split(AppClass.cNowDoc.GetSumSearchCal, "*@/-*")
                For i3 = 0 To UBound(PatternDataRec)
                    i1 = InStr(PatternDataRec(i3), "]")
                    If Not i1 = 0 Then
                        s1 = VBStrings.Left(PatternDataRec(i3), i1 - 1)
                        s1 = VBStrings.Mid(s1, InStr(s1, "[") + 1)
                        If ItemId = CInt(s1) Then
                            cHit = 1
                            Exit For
                        End If
                    End If
                Next i3

            End If
        End If

        If cHit = 1 Then
            If Id = 1 Then
                ' The warning names the item when ItemName is not empty; otherwise a general
                ' message is shown.
                If ItemName.Length Then
                    MsgBox(GetDrsumString("MSG_078") & ItemName & GetDrsumString("MSG_079"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, GetDrsumString("MSG_000"))
                Else
                    MsgBox(GetDrsumString("MSG_205"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, AppClass.cSub.GetDrsumString("MSG_000"))
                End If

            End If
        End If
        ItemIdSumConditionAndLayoutCheck = cHit

    End Function

    ''' <summary>
    ''' Ids 1 to 5 choose the feature checks for codes "001" to "005" in that order. Any other Id
    ''' returns False.
    ''' </summary>
    Public Function GetDatalizerSystemPara(ByVal Id As Int32) As Boolean
        Dim Ret As Boolean

        Ret = False

        Select Case Id
            Case 1
                Ret = IsPersnalizing_FormatFile()
            Case 2
                Ret = IsCacheFunction()
            Case 3
                Ret = IsPersnalizing_ProFileCondotion()
            Case 4
                Ret = IsPdfProcess()
            Case 5
                Ret = IsWebProcess()
        End Select

        Return Ret
    End Function

    ''' <summary>
    ''' Points the embedded browser at the path in CsvFileName. New empty objects are passed for
    ''' flags, target frame, post data and headers.
    ''' </summary>
    Public Sub CsvFileDownLoad()
        Dim uFlags As New Object
        Dim uTargetFrameName, uPostData, uHeaders As Object
        Dim uUrl As String

        uTargetFrameName = New Object
        uPostData = New Object
        uHeaders = New Object

        uUrl = CsvFileName
        AxWebBrowser1.Navigate2(uUrl, uFlags, uTargetFrameName, uPostData, uHeaders)

    End Sub

    ''' <summary>
    ''' The wait cursor stays on while the link is built. The cApi argument is replaced by a new
    ''' instance made from AppClass and doc, and because it is ByVal the caller's variable is left
    ''' unchanged.
    ''' </summary>
    Public Sub ShortCutRequest(ByVal cApi As DatalizerApi, _
                ByVal doc As Document, _
                ByVal Job As Integer, _
                ByVal FileId As String, _
                ByVal Title As String)

        Dim uFlags As New Object
        Dim uTargetFrameName, uPostData, uHeaders As Object
        Dim uUrl As String

        uTargetFrameName = New Object
        uPostData = New Object
        uHeaders = New Object

        AppClass.ThisApplication.Cursor = Excel.XlMousePointer.xlWait

        cApi = New DatalizerApi(AppClass, doc)

        uUrl = cApi.RsCreateLink(Job, FileId, Title)

        If Not uUrl.Equals("") Then

            '空文字以外の場合のみNavigateを実施
            AxWebBrowser1.Navigate2(uUrl, uFlags, uTargetFrameName, uPostData, uHeaders)
        End If

        AppClass.ThisApplication.Cursor = Excel.XlMousePointer.xlDefault

    End Sub

    ''' <summary>
    ''' Maps codes 1 to 9 to SQL type names. Any other code gives "VARCHAR", the same as 4.
    ''' SqlItemKataToInteger does the reverse mapping.
    ''' </summary>
    Public Function SqlItemKataToString(ByVal Data As Integer) As String
        Dim s1 As String
        s1 = "VARCHAR"

        Select Case Data
            Case 1
                s1 = "INTEGER"
            Case 2
                s1 = "REAL"
            Case 3
                s1 = "NUMERIC"
            Case 4
                s1 = "VARCHAR"
            Case 5
                s1 = "DATE"
            Case 6
                s1 = "TIME"
            Case 7
                s1 = "TIMESTAMP"
            Case 8
                s1 = "OBJECT"
            Case 9
                s1 = "INTERVAL"
        End Select

        Return s1
    End Function

    ''' <summary>
    ''' Any name not listed, including "CHAR", maps to 4, so it reads back as "VARCHAR".
    ''' </summary>
    Public Function SqlItemKataToInteger(ByVal Data As String) As Integer
        Dim i1 As Integer
        i1 = 4

        Select Case Data
            Case "INTEGER"
                i1 = 1
            Case "REAL"
                i1 = 2
            Case "NUMERIC"
                i1 = 3
            Case "VARCHAR"
                i1 = 4
            Case "DATE"
                i1 = 5
            Case "TIME"
                i1 = 6
            Case "TIMESTAMP"
                i1 = 7
            Case "OBJECT"
                i1 = 8
            Case "INTERVAL"
                i1 = 9
        End Select

        Return i1


    End Function

    ''' <summary>
    ''' The workbook counts as one of these books when GetCustomDocumentEx returns a non-empty value
    ''' for "DsmRsDocName".
    ''' </summary>
    Public Function IsDatalizerBook() As Boolean
        Dim s1 As String
        IsDatalizerBook = False

        s1 = GetCustomDocumentEx("DsmRsDocName")
        If Not s1.Length = 0 Then
            IsDatalizerBook = True
        End If
    End Function

    ''' <summary>
    ''' Goes through Excel's 1-based AddIns collection looking for the name "Drsum.xla", ignoring
    ''' case. The first match decides the result: True only when that add-in is installed. When Id
    ''' is 1, a True result also shows a two-line warning.
    ''' </summary>
    Public Function IsOldAddinUnInstall(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim i1 As Integer
        Dim s1 As String

        Ret = False
        For i1 = 1 To AppClass.ThisApplication.AddIns.Count
            s1 = AppClass.ThisApplication.AddIns(i1).Name
            If s1.ToUpper.Equals("Drsum.xla".ToUpper) Then
                If Not AppClass.ThisApplication.AddIns(i1).Installed Then
                    Exit For
                End If

                Ret = True
                Exit For
            End If
        Next i1

        If Ret Then
            If Id = 1 Then
                MsgBox(GetDrsumString("MSG_141") & System.Environment.NewLine & GetDrsumString("MSG_142"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, GetDrsumString("MSG_000"))
            End If
        End If

        Return Ret
    End Function

    ''' <summary>
    ''' Category 0 covers IDs up to 1000.
    ''' </summary>
    Public Function IsNomalItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 0 Then
            Ret = True
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' True for IDs up to 1000 and for IDs from 2001 to 3000, whether or not they are in the SQL
    ''' pattern list.
    ''' </summary>
    Public Function IsNomalAndSqlItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 0 Or s1 = 3 Or s1 = 4 Then
            Ret = True
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' True for IDs from 1001 to 2000 (categories 1 and 2).
    ''' </summary>
    Public Function IsCalcAllItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 1 Or s1 = 2 Then
            Ret = True
        End If
        Return Ret
    End Function

    Public Function IsCalcItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 1 Then
            Ret = True
        End If
        Return Ret
    End Function
    Public Function IsCalcPatternItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 2 Then
            Ret = True
        End If
        Return Ret
    End Function
    ''' <summary>
    ''' Category 5 is an ID above 3000 that is not in the document's external item list.
    ''' </summary>
    Public Function IsDatalizerCalcItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 5 Then
            Ret = True
        End If
        Return Ret
    End Function

    Public Function IsCustomAllItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 3 Or s1 = 4 Then
            Ret = True
        End If
        Return Ret
    End Function
    Public Function IsCustomItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 3 Then
            Ret = True
        End If
        Return Ret
    End Function
    Public Function IsCustomPatternItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 4 Then
            Ret = True
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Category 6 is an ID above 3000 that is in the external item list.
    ''' </summary>
    Public Function IsExtLinkItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 6 Then
            Ret = True
        End If
        Return Ret
    End Function

    Public Function IsExtLinkItemOrDatalizerCalcItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 5 Or s1 = 6 Then
            Ret = True
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Every category except 0 and 4 counts, so normal items and listed SQL pattern items are
    ''' excluded.
    ''' </summary>
    Public Function IsSummaryItemId(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean
        Dim s1 As Integer

        Ret = False
        s1 = IsItemListId(Id)
        If s1 = 1 Or s1 = 2 Or s1 = 3 Or s1 = 5 Or s1 = 6 Then
            Ret = True
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Up to 1000 gives 0, 1001 to 1100 gives 1, and 1101 to 2000 gives 2. From 2001 to 3000 the
    ''' result is 3, or 4 if the ID is in the SQL function pattern list. Above 3000 it is 5, or 6 if
    ''' the ID is in the external item list. For example, 2500 in the pattern list gives 4. The
    ''' lists are split again on every call.
    ''' </summary>
    Public Function IsItemListId(ByVal Id As Integer) As Integer
        Dim Ret As Integer
        Dim DataRec(), ItemIdList() As String
        Dim i3 As Integer

        Ret = 0

        If Id > 1000 Then
            Ret = 1
            If Id > 1100 Then
                Ret = 2
                If Id > 2000 Then
                    Ret = 3
                    If Id > 3000 Then
                        Ret = 5
                        ' Element 0 holds the record count, and the first tab-separated field of
                        ' each record is an item ID. The count must not be larger than the number
                        ' of records, or indexing fails.
                        DataRec = Split(AppClass.cNowDoc.GetExtItemInfo, AppClass.cSub.GetSystemCondDelmit())
                        For i3 = 1 To CInt(DataRec(0))

                            ItemIdList = Split(DataRec(i3), vbTab)
                            If Id = CInt(ItemIdList(0)) Then
                                Ret = 6
                                Exit For
                            End If
                        Next i3
                    Else
                        ' Same layout as the external list, but records are separated by "*@/-*".
                        DataRec = Split(AppClass.cNowDoc.GetSqlFunctionPattern, "*@/-*")
                        For i3 = 1 To CInt(DataRec(0))
                            ItemIdList = Split(DataRec(i3), vbTab)
                            If Id = CInt(ItemIdList(0)) Then
                                Ret = 4
                                Exit For
                            End If
                        Next i3
                    End If
                End If
            End If
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' Compares the current document's type name for Id exactly with "CHAR" and "VARCHAR".
    ''' IsItemModelVerChar2 does the same for a Document passed in.
    ''' </summary>
    Public Function IsItemModelVerChar(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean

        Ret = False
        If AppClass.cNowDoc.GetJigenKata2(Id).Equals("CHAR") _
                    Or AppClass.cNowDoc.GetJigenKata2(Id).Equals("VARCHAR") Then
            Ret = True
        End If
        Return Ret
    End Function
    Public Function IsItemModelVerChar2(ByVal Id As Integer, ByVal Doc As Document) As Boolean
        Dim Ret As Boolean

        Ret = False
        If Doc.GetJigenKata2(Id).Equals("CHAR") _
                    Or Doc.GetJigenKata2(Id).Equals("VARCHAR") Then
            Ret = True
        End If
        Return Ret
    End Function
    ''' <summary>
    ''' Treats the whole date and time family as dates, including INTERVAL. IsItemModelDate2 does
    ''' the same for a given Document.
    ''' </summary>
    Public Function IsItemModelDate(ByVal Id As Integer) As Boolean
        Dim Ret As Boolean

        Ret = False
        If AppClass.cNowDoc.GetJigenKata2(Id).Equals("DATE") _
                    Or AppClass.cNowDoc.GetJigenKata2(Id).Equals("TIME") _
                    Or AppClass.cNowDoc.GetJigenKata2(Id).Equals("TIMESTAMP") _
                    Or AppClass.cNowDoc.GetJigenKata2(Id).Equals("INTERVAL") Then
            Ret = True
        End If
        Return Ret
    End Function
    Public Function IsItemModelDate2(ByVal Id As Integer, ByVal Doc As Document) As Boolean
        Dim Ret As Boolean

        Ret = False
        If Doc.GetJigenKata2(Id).Equals("DATE") _
                    Or Doc.GetJigenKata2(Id).Equals("TIME") _
                    Or Doc.GetJigenKata2(Id).Equals("TIMESTAMP") _
                    Or Doc.GetJigenKata2(Id).Equals("INTERVAL") Then
            Ret = True
        End If
        Return Ret
    End Function
    Public Function IsDatalizerExpress() As Boolean
        Dim s1 As String

        Dim Ret As Boolean

        Ret = False

        s1 = "" ' ol8の場合はEXPRESSではなくエディションチェック
        ' Because s1 is fixed, this comparison never matches, and the result depends only on
        ' cmDatalizerServerEdition being 0.
        If s1.Equals("EXPRESS") Then
            Ret = True
        Else
            If cmDatalizerServerEdition = 0 Then
                Ret = True
            End If
        End If

        Return Ret

    End Function
    ''' <summary>
    ''' Editions 1 and 2 are checked by this and the next function. A value outside 0 to 2 makes all
    ''' three edition checks false.
    ''' </summary>
    Public Function IsDatalizerNormal() As Boolean
        Dim Ret As Boolean

        Ret = False

        If cmDatalizerServerEdition = 1 Then
            Ret = True
        End If

        Return Ret

    End Function
    Public Function IsDatalizerExpert() As Boolean
        Dim Ret As Boolean

        Ret = False

        If cmDatalizerServerEdition = 2 Then
            Ret = True
        End If

        Return Ret

    End Function
    ''' <summary>
    ''' cmDisabledParam is a comma-separated list of codes, and a feature is on unless its code
    ''' appears as an exact item. Items are not trimmed, so "001, 002" turns off 001 but not 002,
    ''' because the second item is " 002".
    ''' </summary>
    Public Function IsPersnalizing_FormatFile() As Boolean
        Dim Ret As Boolean
        Dim DataRec2 As String()
        Dim i3 As Integer

        Ret = True

        DataRec2 = Split(cmDisabledParam, ",")
        For i3 = 0 To UBound(DataRec2)
            If DataRec2(i3).Equals("001") Then
                Ret = False
                Exit For
            End If
        Next i3

        IsPersnalizing_FormatFile = Ret
    End Function
    ''' <summary>
    ''' Cache feature, turned off by code "002".
    ''' </summary>
    Public Function IsCacheFunction() As Boolean
        Dim Ret As Boolean
        Dim DataRec2 As String()
        Dim i3 As Integer

        Ret = True

        DataRec2 = Split(cmDisabledParam, ",")
        For i3 = 0 To UBound(DataRec2)
            If DataRec2(i3).Equals("002") Then
                Ret = False
                Exit For
            End If
        Next i3

        IsCacheFunction = Ret
    End Function
    ''' <summary>
    ''' Profile condition personalization, turned off by code "003".
    ''' </summary>
    Public Function IsPersnalizing_ProFileCondotion() As Boolean
        Dim Ret As Boolean
        Dim DataRec2 As String()
        Dim i3 As Integer

        Ret = True

        DataRec2 = Split(cmDisabledParam, ",")
        For i3 = 0 To UBound(DataRec2)
            If DataRec2(i3).Equals("003") Then
                Ret = False
                Exit For
            End If
        Next i3

        IsPersnalizing_ProFileCondotion = Ret
    End Function
    ''' <summary>
    ''' PDF processing, turned off by code "004".
    ''' </summary>
    Public Function IsPdfProcess() As Boolean
        Dim Ret As Boolean
        Dim DataRec2 As String()
        Dim i3 As Integer

        Ret = True

        DataRec2 = Split(cmDisabledParam, ",")
        For i3 = 0 To UBound(DataRec2)
            If DataRec2(i3).Equals("004") Then
                Ret = False
                Exit For
            End If
        Next i3

        IsPdfProcess = Ret
    End Function
    ''' <summary>
    ''' Web processing, turned off by code "005".
    ''' </summary>
    Public Function IsWebProcess() As Boolean
        Dim Ret As Boolean
        Dim DataRec2 As String()
        Dim i3 As Integer

        Ret = True

        DataRec2 = Split(cmDisabledParam, ",")
        For i3 = 0 To UBound(DataRec2)
            If DataRec2(i3).Equals("005") Then
                Ret = False
                Exit For
            End If
        Next i3

        IsWebProcess = Ret
    End Function

    Public Sub ProFileReadAfterPro(ByVal Id As Integer)
    End Sub

    ''' <summary>
    ''' For the Express edition, cmDisabledParam is overwritten so that all five feature checks
    ''' return False. It must run after cmDatalizerServerEdition is set and before the checks are
    ''' read, or they still report the features as on.
    ''' </summary>
    Public Sub ExpressEditionInitPro()
        If IsDatalizerExpress() Then
            cmDisabledParam = "001,002,003,004,005"
        End If

    End Sub

End Class
