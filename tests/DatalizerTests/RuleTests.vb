Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>The rules the jobs rest on, run through the loaded add-in's own objects.</summary>
<Collection("Addin")>
Public Class RuleTests
    ''' <summary>
    ''' The fixture is shared by every test in the "Addin" collection, so the constructor clears its
    ''' message log and its dialog handler before each test.
    ''' </summary>
    Private ReadOnly host As AddinHost

    Public Sub New(ByVal host As AddinHost)
        Me.host = host
        ' With the log cleared here, Assert.Empty(host.Messages) in a test covers only that test's
        ' own calls.
        host.Messages.Clear()
        host.Dialog = Nothing
    End Sub

    ''' <summary>The server's recipe for RS_PWD: Base64, DES-ECB with key "RsAddin3", then the NUL padding dropped.</summary>
    Private Shared Function ServerDecode(ByVal s As String) As String
        ' No padding mode is set, so the decryptor keeps every byte of the last block and TrimEnd
        ' drops the NUL bytes that fill it. For example, "demo" is 4 bytes and fills one 8-byte
        ' block.
        Using des As New DESCryptoServiceProvider With {.Key = Encoding.ASCII.GetBytes("RsAddin3"), .Mode = CipherMode.ECB, .Padding = PaddingMode.None}
            Dim b = Convert.FromBase64String(s)
            ' UTF8 turns the bytes back into text. "pässwört, 9" is 11 characters, but ä and ö
            ' take two bytes each, so it is 13 bytes, filled out to 16, which is two blocks.
            Return Encoding.UTF8.GetString(des.CreateDecryptor().TransformFinalBlock(b, 0, b.Length)).TrimEnd(ChrW(0))
        End Using
    End Function

    ' Login (RS_PWD, saved server list) and PDF passwords: a whole block, a multi-byte text padded by bytes, the empty password.
    <Fact>
    Public Sub PasswordEncodingFollowsTheServersRecipe()
        ' The four inputs are a short text, exactly one 8-byte block, a multi-byte text, and the
        ' empty password.
        Dim typed = {"demo", "12345678", "pässwört, 9", ""}
        Dim enc = host.Run(Function() typed.Select(Function(t) host.App.cSub.PassWordEncryption2(0, t)).ToArray())
        Dim pdf = host.Run(Function() host.App.cSub.PassWordEncryption3(0, "pässwört, 9"))
        ' The loop stops before the last entry, so the empty password never goes through
        ' ServerDecode. It is checked on its own below.
        For i = 0 To typed.Length - 2
            Assert.Equal(typed(i), ServerDecode(enc(i)))
            ' The second argument is the failure message, so a failing case prints the encoded
            ' text that held a comma, CR or LF.
            Assert.True(enc(i).IndexOfAny({","c, ControlChars.Cr, ControlChars.Lf}) < 0, enc(i))
        Next
        ' The PDF encoder must give the same string as the login encoder for the same text.
        Assert.Equal(enc(2), pdf)
        Assert.Equal("", enc(3))
    End Sub

    ' Operator codes 1 to 18 and back; codes 7 to 10 come back from their own tokens, "=" and "!=" from 1 and 2.
    <Fact>
    Public Sub EnzansiConvertMapsTheOperatorTable()
        ' Entry c-1 is the token for code c. Codes 7 and 9 also give "=", and codes 8 and 10 give
        ' "!=", so this direction is not one-to-one.
        Dim ops = {"=", "!=", "<", "<=", ">", ">=", "=", "!=", "=", "!=", "=*", "*=*", "*=", "!=*", "!*=*", "!*=", "?", "!?"}
        Dim app = host.App
        Dim forward = host.Run(Function() Enumerable.Range(1, 18).Select(Function(c) app.cSub.EnzansiConvert(1, CStr(c))).ToArray())
        Assert.Equal(ops, forward)
        ' Going back, "=" and "!=" give "1" and "2", not 7 to 10. ":", "!:", "IN" and "NOT IN"
        ' give 7 to 10, and an unknown token such as "_" gives "".
        Dim back = host.Run(Function() {"=", "!=", "<", ":", "!:", "IN", "NOT IN", "*=*", "!?", "_"}.Select(Function(o) app.cSub.EnzansiConvert(2, o)).ToArray())
        Assert.Equal({"1", "2", "3", "7", "8", "9", "10", "12", "18", ""}, back)
        ' Codes just outside 1 to 18, here 0 and 19, give "".
        Assert.Equal({"", ""}, host.Run(Function() {app.cSub.EnzansiConvert(1, "0"), app.cSub.EnzansiConvert(1, "19")}))
    End Sub

    ' A key search condition joins an expression only when every piece has an operator after its [item].
    <Theory>
    <InlineData("[02]=""East""*@/-*[02]=""North""", True)>
    <InlineData("[04]>=1*@/-*:9", True)>
    <InlineData("[02]=""East""*@/-*North", False)>
    <InlineData("[02]", False)>
    <InlineData("", False)>
    Public Sub DimensionConditionCheckKeepsOnlyValidConditions(ByVal cond As String, ByVal valid As Boolean)
        ' The condition comes back unchanged when valid and as "" otherwise. Pieces are split on
        ' "*@/-*". In the third case the piece "North" fails, so the whole condition is dropped,
        ' not just that piece.
        Assert.Equal(If(valid, cond, ""), host.Run(Function() host.App.cSub.DimensionConditionCheck(cond)))
    End Sub

    ' The operator of a displayed condition: longest token first, none inside the quoted value.
    <Fact>
    Public Sub ChangeDimensionCondition2ExShowsTheOperator()
        Dim app = host.App
        ' Four traces. "!=" is shown as "<>". The "<" inside "a<b" is left in the value. "!*=*" is
        ' shown as the DISPMSG_006 text, not read as "!=" or "*=". A bare item with no operator
        ' comes back as it is.
        Dim r = host.Run(Function() {app.cSub.ChangeDimensionCondition2Ex("[Region]!=5"),
                                     app.cSub.ChangeDimensionCondition2Ex("[Note]=""a<b"""),
                                     app.cSub.ChangeDimensionCondition2Ex("[Note]!*=*""x"""),
                                     app.cSub.ChangeDimensionCondition2Ex("[Region]")})
        ' The expected wording comes from the add-in's own string table, so the assert holds
        ' whatever language strings are loaded.
        Dim notContains = host.Run(Function() app.cSub.GetDrsumString("DISPMSG_006"))
        Assert.Equal({"[Region] <> 5", "[Note] = ""a<b""", "[Note] " & notContains & " ""x""", "[Region]"}, r)
        Assert.Empty(host.Messages)
    End Sub

    ' Palette code to colour and the server's default colours to palette entries (first row of a repeated colour wins).
    <Fact>
    Public Sub ColoursConvertThroughThePalette()
        Dim app = host.App
        ' Palette code 3 gives "#FF0000". The value -4142 gives "".
        Assert.Equal({"#FF0000", ""}, host.Run(Function() {3, -4142}.Select(Function(c) app.cSub.ColorIndexToRgbConvert(c)).ToArray()))
        Dim kept = host.Run(Function()
                                ' DocRtiPatternInfo belongs to a process-wide singleton. It is
                                ' saved here and restored in Finally so later tests do not see the
                                ' converted colours.
                                Dim before = Datalizer.cClientSettings.Instance.DocRtiPatternInfo
                                Try
                                    ' The input mixes spaces, a missing "#" and lower case. Four
                                    ' colours go in and three entries come out.
                                    app.cSub.DefultColorConvert(1, "#FF0000, 0000ff,#123456,FFFFCC")
                                    Dim converted = Datalizer.cClientSettings.Instance.DocRtiPatternInfo.Cast(Of String).ToArray()
                                    ' An empty list leaves the stored entries as they were, so the
                                    ' second half of the result repeats the first.
                                    app.cSub.DefultColorConvert(1, "")
                                    Return converted.Concat(Datalizer.cClientSettings.Instance.DocRtiPatternInfo.Cast(Of String)).ToArray()
                                Finally
                                    Datalizer.cClientSettings.Instance.DocRtiPatternInfo = before
                                End Try
                            End Function)
        Assert.Equal({"3,1,-4105", "5,1,-4105", "19,1,-4105", "3,1,-4105", "5,1,-4105", "19,1,-4105"}, kept)
    End Sub

    ' Job 46: the copy holds none of the add-in's properties; the book gets them back and stays saved. A copy onto the book's own file is refused.
    <Fact>
    Public Sub SaveCopyAsLeavesTheAddinPropertiesOutOfTheCopy()
        ' The GUID in each name keeps these temp files apart from other runs. Finally deletes both
        ' files.
        Dim copy = Path.Combine(Path.GetTempPath(), "DatalizerTests.copy." & Guid.NewGuid().ToString("N") & ".xlsx")
        Dim own = Path.Combine(Path.GetTempPath(), "DatalizerTests.own." & Guid.NewGuid().ToString("N") & ".xlsx")
        ' WorkBookPath is overwritten below, so its starting value is kept and restored in
        ' Finally.
        Dim start = host.Run(Function() host.App.WorkBookPath)
        Try
            host.Run(Sub()
                         Dim book = host.Excel.ActiveWorkbook
                         ' "DsmRsDocName" must be left out of the copy. "Author note" is not one
                         ' of the add-in's properties and must stay in it.
                         host.App.cSub.SetCustomDocument("DsmRsDocName", "Sales report")
                         host.App.cSub.SetCustomDocument("Author note", "kept")
                         book.SaveAs(own)
                         ' The book's folder, as the add-in reads it at start from a book opened from its file.
                         host.App.WorkBookPath = book.Path
                     End Sub)
            host.Dialog = Sub(f) AddinHost.PickFile(f, copy)
            host.Click("button_ExcelSave")
            Dim r = host.Run(Function()
                                 Dim book = host.Excel.ActiveWorkbook
                                 ' Saved is read before the copy is opened. It shows that putting
                                 ' the properties back did not leave the book marked as changed.
                                 Dim saved = book.Saved
                                 Dim copied = host.Excel.Workbooks.Open(copy)
                                 Dim names = copied.CustomDocumentProperties.Cast(Of Microsoft.Office.Core.DocumentProperty).Select(Function(p) p.Name).ToArray()
                                 copied.Close()
                                 ' Opening the copy made it the active book. Reactivating the
                                 ' original makes GetCustomDocumentEx read from the original.
                                 book.Activate()
                                 Return New Object() {names, host.App.cSub.GetCustomDocumentEx("DsmRsDocName"), saved}
                             End Function)
            Assert.Equal({"Author note"}, DirectCast(r(0), String()))
            Assert.Equal("Sales report", r(1))
            Assert.True(CBool(r(2)))
            ' The file's bytes are taken now so the refused copy can be shown to leave it byte for
            ' byte as it was.
            Dim before = File.ReadAllBytes(own)
            Dim refused = host.Run(Function() "MessageBoxForm: '" & host.App.Name & "' " & host.App.cSub.GetDrsumString("MSG_197"))
            ' The log is cleared so that Messages.Last() is the message from this second save.
            host.Messages.Clear()
            host.Dialog = Sub(f) AddinHost.PickFile(f, own)
            host.Click("button_ExcelSave")
            Assert.Equal(refused, host.Messages.Last())
            Assert.Equal(before, File.ReadAllBytes(own))
        Finally
            ' Finally restores the path and removes both files even when an assert fails.
            host.Run(Sub() host.App.WorkBookPath = start)
            File.Delete(copy)
            File.Delete(own)
        End Try
    End Sub

    ' Each property drop-down's texts go through its PropertyUtility pair to their stored codes and back.
    <Theory>
    <InlineData(GetType(Datalizer.TypeConverter01), "GetIndex1", "GetName1", "True,False")>
    <InlineData(GetType(Datalizer.TypeConverter09), "GetIndex4", "GetName4", "0,1")>
    <InlineData(GetType(Datalizer.TypeConverter10), "GetIndex5", "GetName5", "1,0")>
    <InlineData(GetType(Datalizer.TypeConverter11), "GetIndex6", "GetName6", "0,1")>
    <InlineData(GetType(Datalizer.TypeConverter12), "GetIndex7", "GetName7", "0,1,2")>
    <InlineData(GetType(Datalizer.TypeConverter13), "GetIndex10", "GetName10", "0,1,2")>
    <InlineData(GetType(Datalizer.TypeConverter14), "GetTotalDispSetToIndex", "GetTotalDispSetToName", "False,True")>
    <InlineData(GetType(Datalizer.TypeConverter15), "GetSyoShikiKetaIdToIndex", "GetSyoShikiKetaIdToName", "1,2,3,4,5")>
    <InlineData(GetType(Datalizer.TypeConverter16), "GetBaseEditToIndex", "GetBaseEditToName", "True,False")>
    <InlineData(GetType(Datalizer.TypeConverter17), "GetRunExcelModeToIndex", "GetRunExcelModeToName", "0,1")>
    <InlineData(GetType(Datalizer.TypeConverter22), "GetExtErrorActionToIndex", "GetExtErrorActionToName", "0,1,2,3")>
    <InlineData(GetType(Datalizer.TypeConverter23), "GetMdiFirstSumModeToIndex", "GetMdiFirstSumModeToName", "0,2")>
    <InlineData(GetType(Datalizer.TypeConverter_CsvFileRun), "GetCsvFileRunToIndex", "GetCsvFileRunToName", "0,1")>
    <InlineData(GetType(Datalizer.TypeConverter_SheetClearType), "GetSheetClearTypeToIndex", "GetSheetClearTypeToName", "0,1,2,3")>
    <InlineData(GetType(Datalizer.TypeConverter_CsvEncodeType), "GetCsvEncodeTypeToIndex", "GetCsvEncodeTypeToName", "0,1")>
    <InlineData(GetType(Datalizer.TypeConverter_MdiSortBase), "GetMdiSortBaseToIndex", "GetMdiSortBaseToName", "0,1")>
    <InlineData(GetType(Datalizer.TypeConverter_CalcDirection), "GetCalcDirectionToIndex", "GetCalcDirectionToName", "0,1,2")>
    <InlineData(GetType(Datalizer.TypeConverter_CacheMode), "GetCacheModeToIndex", "GetCacheModeToName", "0,1,2")>
    Public Sub TypeConverterValuesMapThroughTheirPair(ByVal converter As Type, ByVal toIndex As String, ByVal toName As String, ByVal codes As String)
        Dim r = host.Run(Function()
                             Dim util As New Datalizer.PropertyUtility(host.App)
                             ' The texts are the converter's own drop-down values. Each one goes
                             ' through the named toIndex method by late binding, and the result
                             ' goes back through toName.
                             Dim texts = DirectCast(Activator.CreateInstance(converter), ComponentModel.TypeConverter).GetStandardValues().Cast(Of String).ToArray()
                             Dim index = texts.Select(Function(t) CStr(CallByName(util, toIndex, CallType.Method, t))).ToArray()
                             Dim back = index.Select(Function(c) CStr(CallByName(util, toName, CallType.Method, c))).ToArray()
                             Return {texts, index, back}
                         End Function)
        Assert.DoesNotContain(Nothing, r(0))
        ' Codes follow the order of the drop-down values and need not run from zero upward.
        ' TypeConverter10 gives "1,0" and TypeConverter23 gives "0,2".
        Assert.Equal(codes.Split(","c), r(1))
        ' Name to code to name must give back each original text.
        Assert.Equal(r(0), r(2))
    End Sub

    ' Job 5 for Chinese: the CHS property classes (with the cache function on, and off as disabledParam 002 turns it) and the Chinese filter file.
    <Fact>
    Public Sub SetLocale2052ChoosesTheChineseClasses()
        Assert.Equal("", host.Login())
        Dim r = host.Run(Function()
                             Dim app = host.App
                             ' DisabledParam and the locale are process-wide. Finally restores
                             ' both, with locale 1033, so later tests get the usual classes.
                             Dim disabled = app.cSub.DisabledParam
                             Try
                                 app.cSub.SetLocale(2052)
                                 ' The cache class is captured now because the second SetLocale
                                 ' call replaces propClass0.
                                 Dim cache = app.propClass0
                                 app.cSub.DisabledParam = "002"
                                 app.cSub.SetLocale(2052)
                                 Return New Object() {cache, app.propClass0, app.propClass1, app.propClass2, app.propClass3, app.filterXmlpath}
                             Finally
                                 app.cSub.DisabledParam = disabled
                                 app.cSub.SetLocale(1033)
                             End Try
                         End Function)
        Assert.IsType(Of Datalizer.Property_Definition_Cache_CHS)(r(0))
        Assert.IsType(Of Datalizer.Property_Definition_CHS)(r(1))
        Assert.IsType(Of Datalizer.Property_Row_CHS)(r(2))
        Assert.IsType(Of Datalizer.Property_Column_CHS)(r(3))
        Assert.IsType(Of Datalizer.Property_Summary_CHS)(r(4))
        Assert.EndsWith("FilterBase_zh-CHS.xml", CStr(r(5)))
        ' The filter path must point at a file that exists, not only end in the right name.
        Assert.True(File.Exists(CStr(r(5))), CStr(r(5)))
    End Sub
End Class
