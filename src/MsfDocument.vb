' Keeps a list of multi-run entries and exposes one entry at a time, chosen by the shared index
' Mindex. Each entry holds a file list, search links, join fields, post-calculation items and view
' parameters. Nearly every public method reads the entry at Mindex from Minfo, edits that local
' value and stores it back, so Mindex must point at an existing entry before any of them is
' called. Adding, copying, swapping or deleting files or search links runs renumbering helpers
' that keep FileId and Id values sequential from 1 and keep the references between records
' consistent. Entries are turned into XML through XMLMake and kept in numbered workbook custom
' properties, and MultiDocumentRun and MultiDocumentAutoRun open the listed files and run them in
' turn, switching AppClass.cNowDoc and restoring it at the end.
Imports Microsoft.Office.Interop


Public Class MsfDocument : Implements IDisposable

    ''' <summary>
    ''' Owner object that supplies the current document (cNowDoc), the open document list, the
    ''' helper cSub and the counter cMDocBango that names new entries.
    ''' </summary>
    Private AppClass As AddinDatalizerClass   'VBAマクロクラス

    ''' <summary>
    ''' Holds CommonTypeDef.MultiInfo values only; AddMultiInfo and AddMultiInfo2 are the only
    ''' methods that add to it, and every accessor casts the items back with DirectCast.
    ''' </summary>
    Private Minfo As ArrayList      'マルチ実行用情報
    ''' <summary>
    ''' Selected entry; set by the two add methods, SetMultiInfoIndex, SetMultiInfoIndexFromDocName,
    ''' DeleteMultiInfo and temporarily by MultiInfoBookDataWrite. It becomes -1 when the last entry
    ''' is deleted, and accessors then throw until a new entry is added.
    ''' </summary>
    Private Mindex As Integer       'マルチ実行用情報index

    ''' <summary>
    ''' MainFileName and MainFileIndex record the first executed file and its 1-based list position.
    ''' MultiInfoJoinFileNameSave records them, and MultiInfoMakeXmlJoin compares against them to
    ''' find SUM join fields that belong to a file that has since changed.
    ''' </summary>
    Private MainFileName As String = ""   'OUTPUT用1input
    Private MainFileIndex As Integer = 0   'OUTPUT用1input index
    ''' <summary>
    ''' SubFileName and SubFileIndex hold the same data for the second to fourth executed files at
    ''' indices 0 to 2. These class fields are not part of any entry, so they describe whichever
    ''' entry was last snapshotted.
    ''' </summary>
    Private SubFileName() As String   'OUTPUT用input
    Private SubFileIndex() As Integer   'OUTPUT用input index
    ''' <summary>
    ''' Copied file entries and their duplicated search links carry this FileId, so the renumbering
    ''' pass can tell them apart from the originals and give them the copy's new position.
    ''' </summary>
    Private Const CopyNumber = "9999"    'FILELISTコピー用(一時変換用 最大9999)
    ''' <summary>
    ''' In the first renumbering pass, any FileId below this value has it added, which moves the old
    ''' ids out of the 1..n range that the second pass assigns.
    ''' </summary>
    Private Const Number = 9000     '数値変換用数字(もとの最高値よりも大きい数字にしてください)

    '連携ファイルジョブステータス
    Private mcLinkFileJobStatus As String

#Region "プロパティ"
    Public Property LinkFileJobStatus() As String
        Get
            Return mcLinkFileJobStatus
        End Get
        Set(ByVal value As String)
            mcLinkFileJobStatus = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Minfo starts empty, so Mindex 0 does not address an entry until AddMultiInfo or
    ''' AddMultiInfo2 runs.
    ''' </summary>
    Public Sub New(ByVal app As AddinDatalizerClass)
        AppClass = app

        '***MULTI***
        Minfo = New ArrayList()
        Minfo.Clear()
        Mindex = 0

        '***MULTI OUTPUT INPUT ***
        ReDim SubFileName(4)
        ' ReDim with an upper bound of 4 gives five elements, indices 0 to 4, in both arrays.
        ReDim SubFileIndex(4)

    End Sub
    Public Function GetMultiInfoCount() As Integer
        Return Minfo.Count
    End Function
    ''' <summary>
    ''' There is no range check, so an index outside Minfo makes the next accessor throw when it
    ''' reads Minfo.Item(Mindex).
    ''' </summary>
    Public Sub SetMultiInfoIndex(ByVal Index As Integer)
        Mindex = Index
    End Sub
    ''' <summary>
    ''' Selects the first entry whose MDocName equals name, matched case-sensitively. When nothing
    ''' matches, Mindex keeps its previous value and the caller gets no signal.
    ''' </summary>
    Public Sub SetMultiInfoIndexFromDocName(ByVal name As String)
        Dim m As New CommonTypeDef.MultiInfo

        For i As Integer = 0 To Minfo.Count - 1
            m = DirectCast(Minfo.Item(i), CommonTypeDef.MultiInfo)
            If m.MDocName.Equals(name) Then
                Mindex = i
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Builds an entry with fixed defaults, appends it and selects it, then overlays the defaults
    ''' stored in client settings. Example: with cMDocBango = 3 the entry is named "MDoc3" and the
    ''' counter becomes 4.
    ''' </summary>
    Public Sub AddMultiInfo()
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        ' Names are unique only while the counter keeps rising; DeleteMultiInfo resets it to 1
        ' once the list is empty, so later names repeat from "MDoc1".
        multi.MDocName = "MDoc" & AppClass.cMDocBango

        multi.ClVersion = "4.15"
        multi.FilePath = ""
        ' The file name is built from "Multi", the default sheet name and "1".
        multi.FileName = "Multi" & AppClass.cSub.DefaultSheetName & "1"
        multi.FileId = ""
        multi.Title = ""
        multi.Group = ""
        multi.Action = ""
        multi.ActionType = "MULTI"
        multi.ModifiedUser = AppClass.cSub.PassUserID
        ' Stored as text in the current culture's date format, not as a DateTime.
        multi.ModefiedTimeStamp = Now.ToString
        multi.FileListPublic = "1"
        multi.Version = "3.01"
        multi.ExceptionType = "1"
        ' Each list gets a new ArrayList so that entries never share list objects. Clear on a list
        ' that was just created has no effect.
        multi.FileList = New ArrayList()
        multi.FileList.Clear()
        multi.SearchLink = New ArrayList()
        multi.SearchLink.Clear()
        multi.Saved = False
        multi.layoutPageFile = ""
        multi.FreezePanes = "1"
        multi.AutoRun = "0"
        multi.JoinField = New ArrayList()
        multi.JoinField.Clear()
        multi.PostCalc = New ArrayList()
        multi.PostCalc.Clear()
        multi.ViewParam = AppClass.cSub.ViewParamInit()

        Minfo.Add(multi)

        ' Mindex must point at the new entry before MultiInfoDefultRead, because that method edits
        ' Minfo.Item(Mindex).
        Mindex = Minfo.Count - 1

        ' Values found in client settings override ActionType, FileListPublic, ExceptionType,
        ' FreezePanes and AutoRun set above.
        MultiInfoDefultRead()

        AppClass.cMDocBango = AppClass.cMDocBango + 1

        '連携ファイルジョブステータス
        mcLinkFileJobStatus = ""
    End Sub

    ''' <summary>
    ''' Same as AddMultiInfo except that FileName stays empty and the link job status is not reset.
    ''' MultiInfoBookDataRead uses it to create an entry that the XML reader then fills.
    ''' </summary>
    Public Sub AddMultiInfo2()
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi.MDocName = "MDoc" & AppClass.cMDocBango

        multi.ClVersion = "4.15"
        multi.FilePath = ""
        multi.FileName = ""
        multi.FileId = ""
        multi.Title = ""
        multi.Group = ""
        multi.Action = ""
        multi.ActionType = "MULTI"
        multi.ModifiedUser = AppClass.cSub.PassUserID
        multi.ModefiedTimeStamp = Now.ToString
        multi.FileListPublic = "1"
        multi.Version = "3.01"
        multi.ExceptionType = "1"
        multi.FileList = New ArrayList()
        multi.FileList.Clear()
        multi.SearchLink = New ArrayList()
        multi.SearchLink.Clear()
        multi.Saved = False
        multi.layoutPageFile = ""
        multi.FreezePanes = "1"
        multi.AutoRun = "0"
        multi.JoinField = New ArrayList()
        multi.JoinField.Clear()
        multi.PostCalc = New ArrayList()
        multi.PostCalc.Clear()
        multi.ViewParam = AppClass.cSub.ViewParamInit()

        Minfo.Add(multi)

        Mindex = Minfo.Count - 1

        MultiInfoDefultRead()

        AppClass.cMDocBango = AppClass.cMDocBango + 1

    End Sub

    ''' <summary>
    ''' Removes the selected entry. If it was the last in the list, Mindex moves to the new last
    ''' one; for example, with three entries and Mindex 2, the entry is removed and Mindex becomes
    ''' 1. With an empty list nothing is removed.
    ''' </summary>
    Public Sub DeleteMultiInfo()

        If Minfo.Count <> 0 Then

            Minfo.RemoveAt(Mindex)

            If Mindex >= Minfo.Count Then
                Mindex = Minfo.Count - 1
            End If
        End If

        ' When the list is now empty, Mindex is -1 at this point and the name counter starts again
        ' from 1.
        If Minfo.Count = 0 Then
            AppClass.cMDocBango = 1
        End If

    End Sub

    ''' <summary>
    ''' Overlays up to five stored values by position, in the same order MultiInfoDefultWrite saves
    ''' them. A shorter list leaves the rest unchanged; for example, three stored items set
    ''' ActionType, FileListPublic and ExceptionType and keep the FreezePanes and AutoRun defaults.
    ''' </summary>
    Public Sub MultiInfoDefultRead()
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim data As New ArrayList

        data.Clear()

        ' data now refers to the settings list; the ArrayList created above is discarded.
        data = cClientSettings.Instance.MultiSettingInfo

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If data.Count > 0 Then
            multi.ActionType = CStr(data.Item(0))
        End If
        If data.Count > 1 Then
            multi.FileListPublic = CStr(data.Item(1))
            multi.FileListPublic = "1"
        End If
        If data.Count > 2 Then
            multi.ExceptionType = CStr(data.Item(2))
        End If
        If data.Count > 3 Then
            multi.FreezePanes = CStr(data.Item(3))
        End If
        If data.Count > 4 Then
            multi.AutoRun = CStr(data.Item(4))
        End If

        ' The edits were made on a local value, so they take effect only once stored back into
        ' Minfo.
        Minfo.Item(Mindex) = multi

    End Sub

    ''' <summary>
    ''' Saves the five values in the order that MultiInfoDefultRead reads them back: 0 ActionType, 1
    ''' FileListPublic, 2 ExceptionType, 3 FreezePanes, 4 AutoRun.
    ''' </summary>
    Public Sub MultiInfoDefultWrite()
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim data As New ArrayList

        data.Clear()

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        data.Add(multi.ActionType)
        data.Add(multi.FileListPublic)
        data.Add(multi.ExceptionType)
        data.Add(multi.FreezePanes)
        data.Add(multi.AutoRun)

        cClientSettings.Instance.MultiSettingInfo = data

    End Sub

    Public Function GetMultiInfoDocumentName() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.MDocName
    End Function

    ''' <summary>
    ''' Most setters below set Saved to True whenever they change a field. SetMultiInfoSaved is the
    ''' only method here that can set it to False.
    ''' </summary>
    Public Function GetMultiInfoSaved() As Boolean
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.Saved
    End Function

    Public Sub SetMultiInfoSaved(ByVal Data As Boolean)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.Saved = Data

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoFilePath() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.FilePath
    End Function

    ''' <summary>
    ''' Unlike most setters, this one and SetMultiInfoFileName leave Saved as it is.
    ''' </summary>
    Public Sub SetMultiInfoFilePath(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.FilePath = Data

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoFileName() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim name As String

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        name = multi.FileName

        Return name
    End Function

    ''' <summary>
    ''' Splits at the last "/". For example, "a/b/c.x" gives FilePath "a/b/" (slash kept) and
    ''' FileName "c.x". Input without a slash only replaces FileName and keeps the old FilePath.
    ''' </summary>
    Public Sub SetMultiInfoFileName(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim loc As Integer
        Dim WorkData As String

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        WorkData = Data

        ' InStrRev returns a 1-based position, or 0 when no slash is found, so Left(…, loc) keeps
        ' the slash and Mid(…, loc + 1) starts just after it.
        loc = InStrRev(WorkData, "/")
        If loc <> 0 Then
            multi.FilePath = Left(WorkData, loc)
            multi.FileName = Mid(WorkData, loc + 1)
        Else
            multi.FileName = WorkData
        End If

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoFileId() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.FileId
    End Function

    ''' <summary>
    ''' This setter and the ones after it follow one pattern: read the selected entry, change one
    ''' field, set Saved to True and store the entry back.
    ''' </summary>
    Public Sub SetMultiInfoFileId(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.FileId = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoTitle() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.Title
    End Function

    Public Sub SetMultiInfoTitle(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.Title = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoGroup() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.Group
    End Function

    Public Sub SetMultiInfoGroup(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.Group = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoAction() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.Action
    End Function

    Public Sub SetMultiInfoAction(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.Action = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoActionType() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.ActionType
    End Function

    Public Sub SetMultiInfoActionType(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.ActionType = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub


#Region "***History***"
    Public Function GetMultiInfoModifiedUser() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.ModifiedUser
    End Function

    Public Sub SetMultiInfoModifiedUser(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.ModifiedUser = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoModefiedTimeStamp() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.ModefiedTimeStamp
    End Function

    Public Sub SetMultiInfoModefiedTimeStamp(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.ModefiedTimeStamp = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub
#End Region


    Public Function GetMultiInfoFileListPublic() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.FileListPublic
    End Function

    Public Sub SetMultiInfoFileListPublic(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.FileListPublic = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoVersion() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.Version
    End Function

    Public Sub SetMultiInfoVersion(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.Version = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoExceptionType() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.ExceptionType
    End Function

    Public Sub SetMultiInfoExceptionType(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.ExceptionType = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultiInfoFreezePanes() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.FreezePanes
    End Function

    Public Sub SetMultiInfoFreezePanes(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.FreezePanes = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub


    Public Function GetMultiInfoAutoRun() As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.AutoRun
    End Function

    Public Sub SetMultiInfoAutoRun(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.AutoRun = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub


    Public Function GetMultiInfoFileListCount() As Integer
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.FileList.Count
    End Function

    ''' <summary>
    ''' Returns a blank entry with Execute "1" when Pos is at or beyond the end of the list. A
    ''' negative Pos passes the Count test and makes Item throw.
    ''' </summary>
    Public Function GetMultiInfoFileList(ByVal Pos As Integer) As CommonTypeDef.MultiFileListInfo
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim file As New CommonTypeDef.MultiFileListInfo()
        Dim rfile As New CommonTypeDef.MultiFileListInfo()

        file.FileId = ""
        file.FilePath = ""
        file.FileName = ""
        file.FileFullPath = ""
        file.SheetName = ""
        file.DispCells = ""
        file.SearchData = ""
        file.TimeStamp = ""
        file.ModefiedTimeStamp = ""
        file.Execute = "1"

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If multi.FileList.Count > Pos Then
            rfile = DirectCast(multi.FileList.Item(Pos), CommonTypeDef.MultiFileListInfo)
            file = rfile

        End If

        Return file

    End Function
    ''' <summary>
    ''' Looks up a FileName by FileId. The whole list is scanned without stopping, so when FileIds
    ''' repeat the last match wins; with no match the result is an empty string.
    ''' </summary>
    Public Function GetMultiInfoFileListFileId(ByVal fileid As String) As String
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim file As New CommonTypeDef.MultiFileListInfo()
        Dim rfile As New CommonTypeDef.MultiFileListInfo()
        Dim result As String = String.Empty

        file.FileId = ""
        file.FilePath = ""
        file.FileName = ""
        file.FileFullPath = ""
        file.SheetName = ""
        file.DispCells = ""
        file.SearchData = ""
        file.TimeStamp = ""
        file.ModefiedTimeStamp = ""
        file.Execute = "1"

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        For i As Integer = 0 To multi.FileList.Count - 1
            rfile = DirectCast(multi.FileList.Item(i), CommonTypeDef.MultiFileListInfo)
            file = rfile
            If (file.FileId.Equals(fileid)) Then
                result = file.FileName
            End If
        Next

        Return result

    End Function

    ''' <summary>
    ''' Returns the entry's own FileList object, not a copy. Changes a caller makes to it go
    ''' straight into the entry, without setting Saved and without renumbering.
    ''' </summary>
    Public Function GetMultiInfoFileListAll() As ArrayList

        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim List As New ArrayList()
        List.Clear()

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        List = multi.FileList

        GetMultiInfoFileListAll = List

    End Function

    ''' <summary>
    ''' Replaces the item at Pos, or appends when Pos is past the end. Returns False and changes
    ''' nothing when appending is refused; on success it marks the entry saved and renumbers all
    ''' FileIds.
    ''' </summary>
    Public Function SetMultiInfoFileList(ByVal Pos As Integer, ByVal Data As CommonTypeDef.MultiFileListInfo) As Boolean

        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim Rtn As Boolean = True

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If multi.FileList.Count > Pos Then
            multi.FileList.Item(Pos) = Data
        Else
            ' The limit compares the count of open documents, not the file-list length. Example:
            ' with MaxDocCount 5, an append is allowed while 5 documents are open and refused at
            ' 6.
            If AppClass.GetDocumentCount <= cClientSettings.Instance.MaxDocCount Then
                multi.FileList.Add(Data)
            Else
                Rtn = False
            End If
        End If

        If (Rtn) Then
            multi.Saved = True
            Minfo.Item(Mindex) = multi
            'FILELISTのIDを再採番
            Call MultiInfoFileListIdRenumber()
        End If



        Return Rtn

    End Function

    ''' <summary>
    ''' Inserts a copy of the file at FromPos at position ToPos and duplicates its search links.
    ''' Trace with FileIds "1","2" and a copy of index 0 to 2: the list holds 1, 2, 9999.
    ''' Renumbering moves them to 9001, 9002, 9999, then assigns 1, 2, 3, so the duplicated links
    ''' follow the copy to "3".
    ''' </summary>
    Public Sub CopyMultiInfoFileList(ByVal FromPos As Integer, ByVal ToPos As Integer)

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim file As New CommonTypeDef.MultiFileListInfo()
        Dim rfile As New CommonTypeDef.MultiFileListInfo()

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If m.FileList.Count > FromPos Then
            rfile = DirectCast(m.FileList.Item(FromPos), CommonTypeDef.MultiFileListInfo)
            file = rfile
            ' The links must be duplicated before the copy's FileId is overwritten, because they
            ' are matched by the source FileId.
            Call CopyMultiInfoSearchLinkByFileList(m, file.FileId)
            file.FileId = CopyNumber
            m.FileList.Insert(ToPos, file)
        End If

        ' Saved and renumbering run even when FromPos is out of range and nothing was copied.
        m.Saved = True
        Minfo.Item(Mindex) = m

        'FILELISTのIDを再採番
        Call MultiInfoFileListIdRenumber()

    End Sub
    ''' <summary>
    ''' Swaps the files at FromPos and ToPos; ToPos must be a valid index or Item throws.
    ''' Renumbering then gives each file the FileId of its new position. For example, after swapping
    ''' "1" and "2" the list reads 2,1 and is renumbered to 1,2, and each file's search links move
    ''' with it.
    ''' </summary>
    Public Sub ChangeMultiInfoFileList(ByVal FromPos As Integer, ByVal ToPos As Integer)

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim file As New CommonTypeDef.MultiFileListInfo()
        Dim rfile As New CommonTypeDef.MultiFileListInfo()

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If m.FileList.Count > FromPos Then
            rfile = DirectCast(m.FileList.Item(FromPos), CommonTypeDef.MultiFileListInfo)
            file = rfile
            m.FileList.Item(FromPos) = m.FileList.Item(ToPos)
            m.FileList.Item(ToPos) = file
        End If

        m.Saved = True
        Minfo.Item(Mindex) = m

        'FILELISTのIDを再採番
        Call MultiInfoFileListIdRenumber()
    End Sub

    ''' <summary>
    ''' Deletes a file and its search links, then closes the gap. Example: deleting FileId "2" out
    ''' of three leaves "1","3", which become "1","2", and the links of the old "3" become "2".
    ''' </summary>
    Public Sub DeleteMultiInfoFileList(ByVal Pos As Integer)

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim file As New CommonTypeDef.MultiFileListInfo()
        Dim rfile As New CommonTypeDef.MultiFileListInfo()

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If m.FileList.Count > Pos Then
            rfile = DirectCast(m.FileList.Item(Pos), CommonTypeDef.MultiFileListInfo)
            file = rfile
            ' The links must be removed while the entry's FileId is still known, before RemoveAt
            ' drops it.
            Call DeleteMultiInfoSearchLinkByFileList(m, file.FileId)
            m.FileList.RemoveAt(Pos)
        End If

        m.Saved = True
        Minfo.Item(Mindex) = m

        'FILELISTのIDを再採番
        Call MultiInfoFileListIdRenumber()
    End Sub

    ''' <summary>
    ''' Both lists end up empty, so no renumbering is needed.
    ''' </summary>
    Public Sub AllDeleteMultiInfoFileList()
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.FileList.Clear()
        multi.SearchLink.Clear()
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub
    Public Function GetMultiInfoSearchLinkCount() As Integer
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.SearchLink.Count
    End Function

    ''' <summary>
    ''' Returns a blank record when Pos is at or beyond the end; otherwise it returns the stored
    ''' record.
    ''' </summary>
    Public Function GetMultiInfoSearchLink(ByVal Pos As Integer) As CommonTypeDef.MultiSearchLinkInfo
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim search As New CommonTypeDef.MultiSearchLinkInfo()
        Dim rsearch As New CommonTypeDef.MultiSearchLinkInfo()

        search.DataPattern = ""
        search.FileId = ""
        search.Hidden = ""
        search.Id = ""
        search.LinkId = ""
        search.SearchId = ""
        search.Title = ""
        search.ItemId = ""
        search.SearchNumber = ""
        search.Comment = ""

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If multi.SearchLink.Count > Pos Then
            rsearch = DirectCast(multi.SearchLink.Item(Pos), CommonTypeDef.MultiSearchLinkInfo)
            Return rsearch

        End If

        Return search

    End Function

    ''' <summary>
    ''' Returns the entry's own SearchLink list; changes a caller makes to it are not marked as
    ''' saved.
    ''' </summary>
    Public Function GetMultiInfoSearchLinkAll() As ArrayList

        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim List As New ArrayList()
        List.Clear()

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        List = multi.SearchLink

        GetMultiInfoSearchLinkAll = List

    End Function

    ''' <summary>
    ''' Neither Id nor LinkId is renumbered here, so the caller supplies them. Any Pos at or past
    ''' the end appends at the end rather than at Pos.
    ''' </summary>
    Public Sub SetMultiInfoSearchLink(ByVal Pos As Integer, ByVal Data As CommonTypeDef.MultiSearchLinkInfo)

        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If multi.SearchLink.Count > Pos Then
            multi.SearchLink.Item(Pos) = Data
        Else
            multi.SearchLink.Add(Data)
        End If

        multi.Saved = True
        Minfo.Item(Mindex) = multi

    End Sub
    ''' <summary>
    ''' Only the list positions change. Id and LinkId values stay the same, so links between records
    ''' keep pointing at the same records. ToPos must be a valid index.
    ''' </summary>
    Public Sub ChangeMultiInfoSearchLink(ByVal FromPos As Integer, ByVal ToPos As Integer)

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim search As New CommonTypeDef.MultiSearchLinkInfo()
        Dim rsearch As New CommonTypeDef.MultiSearchLinkInfo()

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If m.SearchLink.Count > FromPos Then
            rsearch = DirectCast(m.SearchLink.Item(FromPos), CommonTypeDef.MultiSearchLinkInfo)
            search = rsearch
            m.SearchLink.Item(FromPos) = m.SearchLink.Item(ToPos)
            m.SearchLink.Item(ToPos) = search
        End If

        m.Saved = True
        Minfo.Item(Mindex) = m

    End Sub

    ''' <summary>
    ''' Removes one search link, detaches the records linked to it and renumbers the rest. Trace
    ''' with Ids 1,2,3,4, deleting Id 2: Ids 3 and 4 become 2 and 3, and any LinkId "3" becomes "2".
    ''' </summary>
    Public Sub DeleteMultiInfoSearchLink(ByVal Pos As Integer)

        Dim poslist As String = ""
        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim search As New CommonTypeDef.MultiSearchLinkInfo()
        Dim rsearch As New CommonTypeDef.MultiSearchLinkInfo()
        Dim ridx As String
        Dim bcount As Integer
        Dim i As Integer

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        ' The count taken before removal is the highest Id the renumbering scans, which assumes
        ' Ids run from 1 to the count.
        bcount = m.SearchLink.Count

        If m.SearchLink.Count > Pos Then
            rsearch = DirectCast(m.SearchLink.Item(Pos), CommonTypeDef.MultiSearchLinkInfo)

            ridx = rsearch.Id

            poslist &= ridx     '連番を作成
            'レコード削除　
            m.SearchLink.RemoveAt(Pos)

            For i = 0 To m.SearchLink.Count - 1
                rsearch = DirectCast(m.SearchLink.Item(i), CommonTypeDef.MultiSearchLinkInfo)
                ' A record that pointed at the deleted one loses its link and is made visible by
                ' setting Hidden to "false".
                If ridx.Equals(rsearch.LinkId) Then
                    rsearch.LinkId = ""
                    rsearch.Hidden = "false"
                    m.SearchLink.Item(i) = rsearch
                End If

            Next i

            '連番の再採番
            Call MultiInfoSearchLinkIdRenumber(m, poslist, bcount)

        End If

        m.Saved = True
        Minfo.Item(Mindex) = m

    End Sub

    ''' <summary>
    ''' Only the search links are cleared; the file list keeps its FileIds.
    ''' </summary>
    Public Sub AllDeleteMultiInfoSearchLink()
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.SearchLink.Clear()
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub
    '***Multi or MDI 用パラメータ設定
    Public Function GetMultViewParamOutMode() As Integer
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.ViewParam.RunOutputMode
    End Function

    ''' <summary>
    ''' Edits a field of the nested ViewParam on the local entry value; the change takes effect only
    ''' through the store back below.
    ''' </summary>
    Public Sub SetMultViewParamOutMode(ByVal Data As Integer)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.ViewParam.RunOutputMode = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    Public Function GetMultViewParamOutType() As Integer
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.ViewParam.RunOutputType
    End Function

    Public Sub SetMultViewParamOutType(ByVal Data As Integer)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.ViewParam.RunOutputType = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    ''' <summary>
    ''' Returns the ViewParam value of the selected entry; ViewParamInit in cSub supplies its
    ''' starting value when an entry is created.
    ''' </summary>
    Public Function GetMultiViewParamData() As CommonTypeDef.ViewParamInfo
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return multi.ViewParam
    End Function


    ''' <summary>
    ''' The first argument 1 is the same one used when reading the parameters back in
    ''' SetMultiViewParamDataXml and when writing them in MultiInfoMakeXmlBook.
    ''' </summary>
    Public Function GetMultiViewParamDataXml() As String
        Dim Data As String
        Dim XmlMake As New XMLMake(AppClass)
        'XMLデータ作成
        Data = XmlMake.ViewParameterXmlMake(1, GetMultiViewParamData)
        XmlMake.Dispose()
        Return Data
    End Function


    Public Sub SetMultiViewParamData(ByVal Data As CommonTypeDef.ViewParamInfo)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        multi.ViewParam = Data
        multi.Saved = True

        Minfo.Item(Mindex) = multi

    End Sub

    ''' <summary>
    ''' Replaces the entry's view parameters with those parsed from XML and marks the entry saved.
    ''' </summary>
    Public Sub SetMultiViewParamDataXml(ByVal Data As String)
        Dim multi As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim XmlRead As XMLMake

        multi = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        XmlRead = New XMLMake(AppClass)

        multi.ViewParam = XmlRead.GetViewParameterData(1, Data)

        XmlRead.Dispose()

        multi.Saved = True

        Minfo.Item(Mindex) = multi


    End Sub
    ''' <summary>
    ''' An Id of 1 gives a blank SUM field that is enabled. Any other value also sets Sumtype
    ''' "postCalcEx" and Format "*@/-*". GetMultiJoinFieldData uses the Id-1 form as its fallback.
    ''' </summary>
    Public Function DefultMultiJoinFieldInfo(ByVal Id As Integer) As CommonTypeDef.JoinFieldInfo

        Dim dataJoinField As CommonTypeDef.JoinFieldInfo

        If (Id = 1) Then
            dataJoinField.BgColor = ""
            dataJoinField.Id = ""
            dataJoinField.FieldType = "SUM"
            dataJoinField.Enabled = "1"
            dataJoinField.Sumtype = ""
            dataJoinField.Title = ""
            dataJoinField.Comment = ""
            dataJoinField.Format = ""
            dataJoinField.DefaultFormat = ""
            dataJoinField.SrcField = ""
            dataJoinField.SrcFieldType = ""
            dataJoinField.SrcExternal = ""
            dataJoinField.SrcTitle = ""
            dataJoinField.SrcSumtype = ""
        Else
            dataJoinField.BgColor = ""
            dataJoinField.Id = ""
            dataJoinField.FieldType = "SUM"
            dataJoinField.Enabled = "1"
            dataJoinField.Sumtype = "postCalcEx"
            dataJoinField.Title = ""
            dataJoinField.Comment = ""
            dataJoinField.Format = "*@/-*"
            dataJoinField.DefaultFormat = ""
            dataJoinField.SrcField = ""
            dataJoinField.SrcFieldType = ""
            dataJoinField.SrcExternal = ""
            dataJoinField.SrcTitle = ""
            dataJoinField.SrcSumtype = ""
        End If
        Return dataJoinField

    End Function

    ''' <summary>
    ''' Each call creates a new Param list, so default items never share one.
    ''' </summary>
    Public Function DefultMultiPostCalcInfo() As CommonTypeDef.PostCalcInfo

        Dim dataPostCalc As CommonTypeDef.PostCalcInfo

        dataPostCalc.Id = ""
        dataPostCalc.Ptn = ""
        dataPostCalc.Calc = ""
        dataPostCalc.Param = New ArrayList()
        dataPostCalc.Param.Clear()

        Return dataPostCalc

    End Function

    ''' <summary>
    ''' Returns a ParamInfo with blank ids and ScriptName "DATA".
    ''' </summary>
    Public Function DefultMultiParamInfo() As CommonTypeDef.ParamInfo

        Dim dataParam As CommonTypeDef.ParamInfo

        dataParam.ParamId = ""
        dataParam.Id = ""
        dataParam.ScriptName = "DATA"

        Return dataParam

    End Function


    ''' <summary>
    ''' Empties both the join fields and the post-calculation items of the selected entry and marks
    ''' it saved; the two methods after it clear only one of the lists.
    ''' </summary>
    Public Sub AllClearMultiJoinFieldPostCalc()

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        m.JoinField.Clear()
        m.PostCalc.Clear()
        m.Saved = True
        Minfo.Item(Mindex) = m

    End Sub

    Public Sub AllClearMultiJoinField()

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        m.JoinField.Clear()
        m.Saved = True
        Minfo.Item(Mindex) = m

    End Sub
    Public Sub AllClearMultiPostCalc()

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        m.PostCalc.Clear()
        m.Saved = True
        Minfo.Item(Mindex) = m

    End Sub

    Public Function GetAllMultiJoinFieldCount() As Integer

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return m.JoinField.Count

    End Function

    ''' <summary>
    ''' Returns the entry's own JoinField list; the ArrayList created above is discarded.
    ''' </summary>
    Public Function GetAllMultiJoinField() As ArrayList

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim Data As New ArrayList()

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        Data.Clear()
        Data = m.JoinField
        Return Data

    End Function

    ''' <summary>
    ''' Clear empties the old list object, so anyone still holding it, such as a result of
    ''' GetAllMultiJoinField, sees it emptied. Data itself then becomes the stored list. If Data is
    ''' that same object, it is emptied before the assignment.
    ''' </summary>
    Public Sub SetAllMultiJoinField(ByVal Data As ArrayList)

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        m.JoinField.Clear()

        m.JoinField = Data
        m.Saved = True

        Minfo.Item(Mindex) = m

    End Sub
    ''' <summary>
    ''' With Pos out of range nothing changes and Saved is left as it is, unlike the swap methods,
    ''' which always set it.
    ''' </summary>
    Public Sub DeleteMultiJoinField(ByVal Pos As Integer)
        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        'データ有り
        If (m.JoinField.Count > Pos) Then
            m.JoinField.RemoveAt(Pos)
            m.Saved = True
            Minfo.Item(Mindex) = m
        End If

    End Sub

    ''' <summary>
    ''' Besides the join field, removes the first post-calculation item whose Id equals the field's
    ''' SrcField. The loop exits right after RemoveAt, so the index shift never affects it. Members
    ''' are read late-bound from the Object items.
    ''' </summary>
    Public Sub DeleteExMultiJoinField(ByVal Pos As Integer)
        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        'データ有り
        If (m.JoinField.Count > Pos) Then

            For i As Integer = 0 To m.PostCalc.Count - 1
                If (m.JoinField.Item(Pos).SrcField.Equals(m.PostCalc.Item(i).Id)) Then
                    m.PostCalc.RemoveAt(i)
                    Exit For
                End If
            Next
            m.JoinField.RemoveAt(Pos)
            m.Saved = True
            Minfo.Item(Mindex) = m
        End If

    End Sub

    ''' <summary>
    ''' Returns the default field from DefultMultiJoinFieldInfo(1) when Pos is at or beyond the end.
    ''' </summary>
    Public Function GetMultiJoinFieldData(ByVal Pos As Integer) As CommonTypeDef.JoinFieldInfo

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim data As CommonTypeDef.JoinFieldInfo

        data = DefultMultiJoinFieldInfo(1)

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If m.JoinField.Count > Pos Then
            data = DirectCast(m.JoinField.Item(Pos), CommonTypeDef.JoinFieldInfo)
        End If

        Return data

    End Function

    ''' <summary>
    ''' Replaces the item at Pos, or appends it at the end when Pos is past the end.
    ''' </summary>
    Public Sub SetMultiJoinFieldData(ByVal Pos As Integer, ByVal Data As CommonTypeDef.JoinFieldInfo)

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        If (m.JoinField.Count > Pos) Then
            m.JoinField.Item(Pos) = Data
        Else
            m.JoinField.Add(Data)
        End If

        m.Saved = True
        Minfo.Item(Mindex) = m

    End Sub

    ''' <summary>
    ''' Swaps two join fields; ToPos must be a valid index. Saved is set even when nothing was
    ''' swapped.
    ''' </summary>
    Public Sub ChangeMultiJoinField(ByVal FromPos As Integer, ByVal ToPos As Integer)

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim data As CommonTypeDef.JoinFieldInfo

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        If (m.JoinField.Count > FromPos) Then
            data = DirectCast(m.JoinField.Item(FromPos), CommonTypeDef.JoinFieldInfo)
            m.JoinField.Item(FromPos) = m.JoinField.Item(ToPos)
            m.JoinField.Item(ToPos) = data
        End If

        m.Saved = True
        Minfo.Item(Mindex) = m

    End Sub
    'フル
    Public Function MultiInfoMakeXmlJoin() As String
        ' Walks the first four executed files. For each slot whose file differs from the name
        ' recorded in that slot, it removes the SUM join fields tagged with the slot's recorded
        ' position, records the new name and position, and returns the XML of the entry.
        Dim id As Integer
        Dim info As String
        Dim IdInfo As CommonTypeDef.MultiFileListInfo
        Dim i As Integer
        Dim JoinFieldInfo As CommonTypeDef.JoinFieldInfo
        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim sp() As String
        Dim index As Integer
        Dim fn As String
        Dim found As Boolean = False

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        If (m.FileList.Count <> 0) Then

            id = 0

            ' id counts executed files only: slot 0 is compared with MainFileName, and slots 1 to
            ' 3 with SubFileName(0) to SubFileName(2).
            For i = 0 To m.FileList.Count - 1
                IdInfo = DirectCast(m.FileList.Item(i), CommonTypeDef.MultiFileListInfo)
                If (IdInfo.Execute = 1) Then

                    info = ""
                    fn = IdInfo.FileName
                    ' A slot that was never recorded has an empty name and index 0, so any file
                    ' there differs and SUM fields with prefix "0" are the ones removed.
                    If (id = 0) Then
                        info = MainFileName
                        index = MainFileIndex
                    End If
                    If (id >= 1) Then
                        info = SubFileName(id - 1)
                        index = SubFileIndex(id - 1)
                    End If
                    ' Example: MainFileName "A" with index 1, and the first executed file is now
                    ' "B" at list position 2. SUM fields with Ids such as "1_x" are removed, then
                    ' MainFileName becomes "B" and MainFileIndex becomes 2.
                    If Not (fn.Equals(info)) Then
                        If (m.JoinField.Count <> 0) Then
                            'JOIN_SUM削除
                            For a As Integer = m.JoinField.Count - 1 To 0 Step -1

                                ' The loop runs from the end because RemoveAt shifts later items
                                ' down, which keeps the indexes not yet visited valid.
                                JoinFieldInfo = DirectCast(m.JoinField.Item(a), CommonTypeDef.JoinFieldInfo)

                                If (JoinFieldInfo.FieldType.Equals("SUM")) Then
                                    ' SUM join field Ids are expected to start with a 1-based file
                                    ' list position followed by "_". For example, "3_..." belongs
                                    ' to the entry at index 2. A non-numeric prefix is skipped.
                                    sp = Split(JoinFieldInfo.Id, "_")
                                    If IsNumeric(sp(0)) AndAlso index = CInt(sp(0)) Then
                                        m.JoinField.RemoveAt(a)
                                        found = True
                                    End If
                                End If

                            Next a
                        End If
                        ' The recorded name is updated even when no join field was removed,
                        ' because the arrays are class fields and not part of the entry.
                        If (id = 0) Then
                            MainFileName = fn
                            MainFileIndex = i + 1
                        Else
                            SubFileName(id - 1) = fn
                            SubFileIndex(id - 1) = i + 1
                        End If
                    End If
                    id = id + 1
                    ' Stops after the fourth executed file, so later files never affect join
                    ' fields.
                    If (id = 4) Then
                        Exit For
                    End If
                End If
            Next i
            ' The entry is stored back only when something was removed.
            If (found) Then
                m.Saved = True
                Minfo.Item(Mindex) = m
            End If
        End If
        ' The XML is built from the entry at Mindex whether or not anything changed.
        MultiInfoMakeXmlJoin = MultiInfoMakeXml()

    End Function
    ''' <summary>
    ''' Resets the slots and records the first four executed files as the baseline for
    ''' MultiInfoMakeXmlJoin. Example: Execute flags 1,0,1,1,1,1 on files A to F give Main A at
    ''' index 1 and Sub C at 3, D at 4, E at 5; F is ignored.
    ''' </summary>
    Public Sub MultiInfoJoinFileNameSave()
        Dim id As Integer
        Dim i As Integer
        Dim IdInfo As CommonTypeDef.MultiFileListInfo
        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        MainFileName = ""
        MainFileIndex = 0

        ' All five array slots are cleared, although only the first three are filled below.
        For i = 0 To UBound(SubFileName)
            SubFileName(i) = ""
            SubFileIndex(i) = 0
        Next

        id = 0

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        If (m.FileList.Count <> 0) Then
            For i = 0 To m.FileList.Count - 1
                IdInfo = DirectCast(m.FileList.Item(i), CommonTypeDef.MultiFileListInfo)
                If (IdInfo.Execute = 1) Then

                    If (id = 0) Then
                        MainFileName = IdInfo.FileName
                        MainFileIndex = i + 1
                    End If
                    If (id >= 1 AndAlso id < 4) Then
                        SubFileName(id - 1) = IdInfo.FileName
                        SubFileIndex(id - 1) = i + 1
                    End If
                    id = id + 1
                    If (id = 4) Then
                        Exit For
                    End If
                End If
            Next i
        End If

    End Sub


    Public Function GetAllMultiPostCalcCount() As Integer

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        Return m.PostCalc.Count

    End Function
    ''' <summary>
    ''' Returns the entry's own PostCalc list; changes a caller makes to it are not marked as saved.
    ''' </summary>
    Public Function GetAllMultiPostCalc() As ArrayList

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim Data As New ArrayList()

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        Data.Clear()
        Data = m.PostCalc
        Return Data

    End Function

    ''' <summary>
    ''' As with SetAllMultiJoinField, the old list object is emptied before Data becomes the stored
    ''' list.
    ''' </summary>
    Public Sub SetAllMultiPostCalc(ByVal Data As ArrayList)

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        m.PostCalc.Clear()

        m.PostCalc = Data

        m.Saved = True

        Minfo.Item(Mindex) = m

    End Sub
    Public Sub DeleteMultiPostCalc(ByVal Pos As Integer)
        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        'データ有り
        If (m.PostCalc.Count > Pos) Then
            m.PostCalc.RemoveAt(Pos)
            m.Saved = True
            Minfo.Item(Mindex) = m
        End If

    End Sub
    ''' <summary>
    ''' Returns a default item from DefultMultiPostCalcInfo when Pos is at or beyond the end.
    ''' </summary>
    Public Function GetMultiPostCalcData(ByVal Pos As Integer) As CommonTypeDef.PostCalcInfo

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim data As CommonTypeDef.PostCalcInfo

        data = DefultMultiPostCalcInfo()

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If m.PostCalc.Count > Pos Then
            data = DirectCast(m.PostCalc.Item(Pos), CommonTypeDef.PostCalcInfo)
        End If

        Return data

    End Function

    Public Sub SetMultiPostCalcData(ByVal Pos As Integer, ByVal Data As CommonTypeDef.PostCalcInfo)

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        If (m.PostCalc.Count > Pos) Then
            m.PostCalc.Item(Pos) = Data
        Else
            m.PostCalc.Add(Data)
        End If

        m.Saved = True
        Minfo.Item(Mindex) = m

    End Sub

    ''' <summary>
    ''' Swaps two post-calculation items; ToPos must be a valid index.
    ''' </summary>
    Public Sub ChangeMultiPostCalc(ByVal FromPos As Integer, ByVal ToPos As Integer)

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim data As CommonTypeDef.PostCalcInfo

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)
        If (m.PostCalc.Count > FromPos) Then
            data = DirectCast(m.PostCalc.Item(FromPos), CommonTypeDef.PostCalcInfo)
            m.PostCalc.Item(FromPos) = m.PostCalc.Item(ToPos)
            m.PostCalc.Item(ToPos) = data
        End If

        m.Saved = True
        Minfo.Item(Mindex) = m

    End Sub
    ''' <summary>
    ''' Gives the files FileIds 1..n by list position and moves their search links along in two
    ''' passes. Without the first pass, a new id could equal an old id still in use, and the link
    ''' update would then catch the wrong links.
    ''' </summary>
    Private Sub MultiInfoFileListIdRenumber()
        Dim i As Integer
        Dim IdLine As Integer
        Dim IdInfo As CommonTypeDef.MultiFileListInfo
        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        For IdLine = 0 To m.FileList.Count - 1
            IdInfo = DirectCast(m.FileList.Item(IdLine), CommonTypeDef.MultiFileListInfo)
            ' CInt requires a numeric FileId; a non-numeric one throws here.
            i = CInt(IdInfo.FileId)
            ' An id of 9999 from a copy is not below Number and stays as it is, so it cannot clash
            ' with a shifted original.
            If (i < Number) Then
                i = i + Number
            End If
            IdInfo.FileId = CStr(i)
            m.FileList.Item(IdLine) = IdInfo
        Next IdLine

        'ＨＩＤＥ情報を退避
        Call TempraryMultiInfoSearchLinkFileId(m)

        ' Second pass: each file's current, shifted id is replaced by its 1-based position, and
        ' its links are updated before the id is overwritten so they can still be matched.
        i = 1
        For IdLine = 0 To m.FileList.Count - 1
            IdInfo = DirectCast(m.FileList.Item(IdLine), CommonTypeDef.MultiFileListInfo)
            Call UpdateMultiInfoSearchLinkFileId(m, IdInfo.FileId, CStr(i))
            IdInfo.FileId = CStr(i)
            m.FileList.Item(IdLine) = IdInfo
            i = i + 1
        Next IdLine

        Minfo.Item(Mindex) = m

    End Sub

    ''' <summary>
    ''' m is passed by value, but SearchLink is an ArrayList reference, so the added links reach the
    ''' caller's entry. count is fixed before the loop, so new copies are not scanned again. With 4
    ''' links, copies get Ids "5", "6" and so on; LinkId is copied unchanged.
    ''' </summary>
    Private Sub CopyMultiInfoSearchLinkByFileList(ByVal m As CommonTypeDef.MultiInfo, ByVal id As String)
        Dim count As Integer
        Dim i As Integer
        Dim s As CommonTypeDef.MultiSearchLinkInfo

        count = m.SearchLink.Count

        For i = 0 To count - 1
            s = DirectCast(m.SearchLink.Item(i), CommonTypeDef.MultiSearchLinkInfo)
            If s.FileId.Equals(id) Then
                s.FileId = CopyNumber
                s.Id = CStr(m.SearchLink.Count + 1)
                m.SearchLink.Add(s)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the same shift as the first renumbering pass to every link's FileId, so that the
    ''' second pass can match the shifted file ids. Links holding 9999 keep it.
    ''' </summary>
    Private Sub TempraryMultiInfoSearchLinkFileId(ByVal m As CommonTypeDef.MultiInfo)
        Dim i As Integer
        Dim j As Integer
        Dim s As CommonTypeDef.MultiSearchLinkInfo
        For i = 0 To m.SearchLink.Count - 1
            s = DirectCast(m.SearchLink.Item(i), CommonTypeDef.MultiSearchLinkInfo)
            j = CInt(s.FileId)
            If (j < Number) Then
                j = j + Number
            End If
            s.FileId = CStr(j)
            m.SearchLink.Item(i) = s
        Next i
    End Sub
    ''' <summary>
    ''' Every link whose FileId equals tId gets sId; when nothing matches, nothing changes.
    ''' </summary>
    Private Sub UpdateMultiInfoSearchLinkFileId(ByVal m As CommonTypeDef.MultiInfo, ByVal tId As String, ByVal sId As String)
        Dim i As Integer
        Dim s As CommonTypeDef.MultiSearchLinkInfo

        For i = 0 To m.SearchLink.Count - 1
            s = DirectCast(m.SearchLink.Item(i), CommonTypeDef.MultiSearchLinkInfo)
            If s.FileId.Equals(tId) Then
                s.FileId = sId
                m.SearchLink.Item(i) = s
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Removes every link belonging to FileId fId. Each removal shifts the list, so the scan
    ''' restarts from the start until a full pass finds nothing.
    ''' </summary>
    Private Sub DeleteMultiInfoSearchLinkByFileList(ByVal m As CommonTypeDef.MultiInfo, ByVal fId As String)
        Dim data As String = ""
        Dim count As Integer
        Dim found As Boolean
        Dim s As CommonTypeDef.MultiSearchLinkInfo
        Dim i As Integer
        Dim j As Integer
        Dim idx As String

        ' The count before any removal serves as the upper Id bound for renumbering.
        count = m.SearchLink.Count

        Do
            found = False
            For i = 0 To m.SearchLink.Count - 1
                s = DirectCast(m.SearchLink.Item(i), CommonTypeDef.MultiSearchLinkInfo)
                If s.FileId.Equals(fId) Then
                    m.SearchLink.RemoveAt(i)
                    idx = s.Id
                    ' Collects the deleted Ids as a comma list, for example "2,5", for
                    ' MultiInfoSearchLinkIdRenumber.
                    If (data.Length <> 0) Then
                        data = data & ","
                    End If
                    data = data & idx
                    For j = 0 To m.SearchLink.Count - 1
                        s = DirectCast(m.SearchLink.Item(j), CommonTypeDef.MultiSearchLinkInfo)
                        If idx.Equals(s.LinkId) Then
                            s.LinkId = ""
                            s.Hidden = "false"
                            m.SearchLink.Item(j) = s
                        End If
                    Next j
                    found = True
                    Exit For
                End If
            Next i
            If Not (found) Then
                Exit Do
            End If
        Loop

        ' Renumbering runs only when at least one link was removed.
        If (data.Length <> 0) Then
            Call MultiInfoSearchLinkIdRenumber(m, data, count)
        End If

    End Sub
    ''' <summary>
    ''' Closes gaps left by the deleted Ids in del, scanning old Ids 1 to en. Trace with del "2,5"
    ''' and en 6: Ids 1,3,4,6 become 1,2,3,4, and LinkIds are moved the same way.
    ''' </summary>
    Private Sub MultiInfoSearchLinkIdRenumber(ByVal m As CommonTypeDef.MultiInfo, ByVal del As String, ByVal en As Integer)
        Dim i As Integer
        Dim idx As String
        Dim nowidx As Integer
        Dim s As CommonTypeDef.MultiSearchLinkInfo
        Dim lid As Integer
        Dim j As Integer
        Dim found As Boolean

        If (del.Length <> 0) Then

            found = False

            i = 1
            lid = 1

            ' Wrapping both sides in commas makes the match whole-number only, so ",2," is not
            ' found inside ",12,".
            idx = "," & del & ","

            Do
                If (InStr(idx, "," & CStr(i) & ",") = 0) Then
                    ' Ids before the first deleted one keep their value. After it, each surviving
                    ' Id gets lid, which is always smaller than i, so a renamed value is never
                    ' renamed again later in the loop.
                    If (found) Then
                        For j = 0 To m.SearchLink.Count - 1
                            s = DirectCast(m.SearchLink.Item(j), CommonTypeDef.MultiSearchLinkInfo)
                            If s.Id.Equals(CStr(i)) Then
                                s.Id = CStr(lid)
                                m.SearchLink.Item(j) = s
                            End If
                            If s.LinkId.Equals(CStr(i)) Then
                                s.LinkId = CStr(lid)
                                m.SearchLink.Item(j) = s
                            End If
                        Next j
                    End If
                    lid = lid + 1
                Else
                    found = True
                End If
                i = i + 1
                ' Ids above en are not renumbered.
                If (i > en) Then
                    Exit Do
                End If
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Stores search data for the file at fIndex, which must be a valid index. The document's own
    ''' search condition is saved first and restored afterwards, so producing the list leaves the
    ''' document's condition as it was.
    ''' </summary>
    Public Function MultiSearchLinkSearchDataSet(ByVal fIndex As Integer, ByVal doc As Document, ByVal data As ArrayList) As String
        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim f As CommonTypeDef.MultiFileListInfo
        Dim SaveData As String
        Dim rtn As String

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        f = DirectCast(m.FileList.Item(fIndex), CommonTypeDef.MultiFileListInfo)

        SaveData = doc.GetSearchCal()
        ' The returned string is both saved in the file entry's SearchData and returned to the
        ' caller.
        rtn = doc.SetSearchDataList(1, data)

        f.SearchData = rtn

        m.FileList.Item(fIndex) = f

        m.Saved = True
        Minfo.Item(Mindex) = m

        doc.SetSearchCal(SaveData)
        ' The document is marked as not saved after its search condition is restored.
        doc.SetDocumentSaved(False)


        Return rtn
    End Function

    ''' <summary>
    ''' Returns False as soon as any link has Hidden equal to "false", compared case-insensitively.
    ''' An empty list or all-hidden links give True.
    ''' </summary>
    Public Function MultiInfoSearchLinkDisplayCheck() As Boolean
        Dim Rtn As Boolean = True
        Dim i As Integer
        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim s As CommonTypeDef.MultiSearchLinkInfo

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        For i = 0 To m.SearchLink.Count - 1
            s = DirectCast(m.SearchLink.Item(i), CommonTypeDef.MultiSearchLinkInfo)
            If (s.Hidden.ToLower.Equals("false")) Then
                Rtn = False
                Exit For
            End If
        Next i

        Return Rtn

    End Function


    '既存所定のマルチ実行情報を検索(Idはfalse fileid 開いているファイル)
    Public Function DefinfileToMultiFileCheck(ByVal Id As Integer, ByVal FileId As String) As Integer
        ' Returns the index of the first entry whose file list has a FileName equal to the id, or
        ' -1 if none. With Id 0 the current document's FileId is used and the FileId argument is
        ' ignored.
        Dim Rtn As Integer = -1
        Dim search As CommonTypeDef.MultiFileListInfo
        Dim dtl As Integer
        Dim lst As Integer
        Dim info As String

        info = FileId
        If (Id = 0) Then
            info = AppClass.cNowDoc.GetFileId
        End If

        For dtl = 0 To GetMultiInfoCount() - 1
            For lst = 0 To DirectCast(Minfo.Item(dtl), CommonTypeDef.MultiInfo).FileList.Count - 1
                search = DirectCast(DirectCast(Minfo.Item(dtl), CommonTypeDef.MultiInfo).FileList.Item(lst), CommonTypeDef.MultiFileListInfo)
                If (search.FileName.Equals(info)) Then
                    Rtn = dtl
                    Exit For
                End If
                If Rtn <> -1 Then
                    Exit For
                End If
            Next lst
            If Rtn <> -1 Then
                Exit For
            End If
        Next dtl
        Return Rtn

    End Function

    'ブック内にＸＭＬデータ作成
    Public Function MultiInfoMakeXmlBook() As String
        ' Combines the entry XML, including the link job status, with the view parameter XML,
        ' joined by the "*@/-**-/@*" marker that MultiInfoBookDataRead splits on.
        Dim xml As New XMLMake(AppClass)
        Dim data As String = ""

        data = xml.MultiMdiXmlMake(DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo), mcLinkFileJobStatus)
        xml.Dispose()

        'カレントドキュメントパラメータ一時
        xml = New XMLMake(AppClass)
        data = data & "*@/-**-/@*"
        data &= xml.ViewParameterXmlMake(1, GetMultiViewParamData)
        xml.Dispose()

        Return data

    End Function
    'ＸＭＬデータ作成
    Public Function MultiInfoMakeXml() As String
        ' Unlike the book version, passes an empty status and adds no view parameter part.
        Dim xml As New XMLMake(AppClass)
        Dim data As String = ""

        data = xml.MultiMdiXmlMake(DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo), "")
        xml.Dispose()

        Return data

    End Function

    ''' <summary>
    ''' Empty input returns 0 and leaves the entry untouched. Reader error codes map to -1, -2 or
    ''' -3. The entry returned by the reader is stored even on error; MultiInfoBookDataRead deletes
    ''' it when the result is negative.
    ''' </summary>
    Public Function MultiInfoReadXmlData(ByVal Data As String) As Integer

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim XmlRead As XMLMake
        Dim Rtn As Integer = 0

        If Data.Length = 0 Then
            Return Rtn
        End If

        XmlRead = New XMLMake(AppClass)

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        m = XmlRead.MultiMdiXmRead(Data, m)

        If XmlRead.RtnErrCod.Equals("ReadError1") Then
            Rtn = -1
        End If
        If XmlRead.RtnErrCod.Equals("ReadError2") Then
            Rtn = -2
        End If
        If XmlRead.RtnErrCod.Equals("ReadError3") Then
            Rtn = -3
        End If

        Minfo.Item(Mindex) = m

        XmlRead.Dispose()

        Return Rtn

    End Function

    ''' <summary>
    ''' Id 1 targets the join fields and any other value targets the post-calculation items. Empty
    ''' Data clears the targeted list instead of reading.
    ''' </summary>
    Public Function MultiInfoReadXmlDataJoinCalc(ByVal Id As Integer, ByVal Data As String) As Integer

        Dim m As CommonTypeDef.MultiInfo   'マルチ実行ファイル情報
        Dim XmlRead As XMLMake
        Dim Rtn As Integer = 0

        m = DirectCast(Minfo.Item(Mindex), CommonTypeDef.MultiInfo)

        If Data.Length <> 0 Then
            XmlRead = New XMLMake(AppClass)

            m = XmlRead.MultiMdiXmReadJoinCalc(Id, Data, m)

            If XmlRead.RtnErrCod.Equals("ReadError1") Then
                Rtn = -1
            End If

            XmlRead.Dispose()
        Else
            If (Id = 1) Then
                m.JoinField.Clear()
            Else
                m.PostCalc.Clear()
            End If

        End If

        Minfo.Item(Mindex) = m

        Return Rtn

    End Function
    Public Function MultiDocumentRun() As Integer
        Dim Rtn As Integer
        Dim file As CommonTypeDef.MultiFileListInfo
        Dim find As String
        Dim i As Integer
        Dim id As Integer
        Dim doc As Document
        Dim ldoc As Document
        Dim sheet As String
        Dim cells As String
        Dim filefind As Boolean
        Dim api As DatalizerApi
        Dim save1 As Document

        ' A failed cell edit check stops the run at once with -1, before any state is changed.
        If AppClass.cSub.CellInputEditCheck(1) = False Then
            Return (-1)
        End If

        Rtn = 0

        ' For a JOIN_SUM entry with the mask set, the join step runs first, and a nonzero result
        ' skips the whole run and is returned.
        If (AppClass.cSub.JoinFieldPostCalcMask = 1 AndAlso GetMultiInfoActionType().Equals("JOIN_SUM")) Then
            api = New DatalizerApi(AppClass, AppClass.cNowDoc)
            Rtn = api.RsMDIJoinField()
            api.Dispose()
        End If

        If (Rtn = 0) Then

            doc = Nothing
            sheet = ""
            cells = ""

            Dim datasaved As Boolean = False

            Dim RtnCount As Integer

            find = ""

            ' MultiRunMode 3 is used for MULTI entries and 4 for any other action type; it is
            ' reset to 0 before returning.
            If (GetMultiInfoActionType().Equals("MULTI")) Then
                AppClass.cSub.MultiRunMode = 3
            Else
                AppClass.cSub.MultiRunMode = 4
            End If

            ' The current document is saved here and restored after the run, because the loop
            ' switches cNowDoc to each file in turn.
            save1 = AppClass.cNowDoc

            ' If the listed files cannot be opened, nothing runs and Rtn stays 0.
            If (MultiLinkFileOpen(1)) Then
                Dim AutoConditionExecialog As Boolean = True
                ' When any search link is visible, the user is asked before running, and a
                ' negative answer skips the run.
                If Not (MultiInfoSearchLinkDisplayCheck()) Then
                    AutoConditionExecialog = AppClass.frmUtility.ShowConditionOpenExecialog

                End If
                If AutoConditionExecialog Then
                    ' RunCnt is 0 for an empty list, 1 when files exist but none had anything to
                    ' run, and 2 once some file ran.
                    Dim RunCnt As Integer = 0

                    If GetMultiInfoFileListCount() <> 0 Then
                        RunCnt = 1
                    End If

                    For id = 0 To GetMultiInfoFileListCount() - 1
                        file = GetMultiInfoFileList(id)
                        If (file.FileName.Length <> 0) Then
                            If (file.Execute.Equals("1")) Then
                                filefind = False
                                ' A file entry's FileName is matched against each open document's
                                ' FileId, and the match becomes the current document.
                                For i = 0 To AppClass.GetDocumentCount() - 1
                                    ldoc = AppClass.GetDocument(i)
                                    find = file.FileName

                                    If find.Equals(ldoc.GetFileId) Then
                                        filefind = True
                                        AppClass.cNowDoc = ldoc
                                        Exit For
                                    End If
                                Next i
                                If (filefind) Then
                                    ' In mode 3 each document's saved flag is kept across the
                                    ' parameter update and restored after display, and the stored
                                    ' search data replaces the document's condition.
                                    If (AppClass.cSub.MultiRunMode = 3) Then
                                        datasaved = AppClass.cNowDoc.GetDocumentSaved
                                        AppClass.cNowDoc.MultiRunStartParameterUpdate(file.SheetName, file.DispCells)
                                        If (file.SearchData.Length <> 0) Then
                                            AppClass.cNowDoc.SetSearchCal(file.SearchData)
                                        End If
                                    End If
                                    ' A positive RunCheck result means the document has something
                                    ' to run; 0 or less counts as a failure for this file.
                                    RtnCount = AppClass.cNowDoc.RunCheck(2)
                                    If RtnCount > 0 Then
                                        '実行対象があった場合
                                        RunCnt = 2
                                        If (AppClass.cSub.MultiRunMode = 3) Then
                                            ' In mode 3, when both output mode and output type are
                                            ' 0, each document is displayed at once; a display
                                            ' failure counts as a failure for that file.
                                            If GetMultViewParamOutMode() = 0 And GetMultViewParamOutType() = 0 Then
                                                If (AppClass.cSub.SheetDisplayPro(0, 0, AppClass.cNowDoc) <> 0) Then
                                                    filefind = False
                                                End If
                                            End If
                                            AppClass.cNowDoc.SetDocumentSaved(datasaved)
                                        Else
                                            ' In mode 4 a result of 2 is a failure; otherwise the
                                            ' first runnable document, with its sheet and cells,
                                            ' is kept for one display after the loop.
                                            If (RtnCount = 2) Then
                                                filefind = False
                                            Else
                                                If (doc Is Nothing) Then
                                                    doc = AppClass.cNowDoc
                                                    sheet = file.SheetName
                                                    cells = file.DispCells
                                                End If
                                            End If
                                        End If
                                    Else
                                        filefind = False
                                    End If
                                End If
                                ' With ExceptionType 1 the first failure stops the loop with -1;
                                ' with other values failures are skipped and the loop goes on.
                                If Not (filefind) Then
                                    If (GetMultiInfoExceptionType() = 1) Then
                                        Rtn = -1
                                        Exit For
                                    End If
                                End If

                            End If
                        End If
                    Next id
                    ' A message is shown when files were listed but none ran.
                    If (RunCnt = 1) Then
                        MsgBox(AppClass.cSub.GetDrsumString("MSG_243"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                    Else
                        If (Rtn = 0) Then
                            ' Mode 4 displays the document kept from the loop once, keeping its
                            ' saved flag.
                            If (AppClass.cSub.MultiRunMode = 4) Then
                                If (doc IsNot Nothing) Then
                                    AppClass.cNowDoc = doc
                                    datasaved = AppClass.cNowDoc.GetDocumentSaved
                                    AppClass.cNowDoc.MultiRunStartParameterUpdate(sheet, cells)
                                    If (AppClass.cSub.SheetDisplayPro(0, 0, AppClass.cNowDoc) <> 0) Then
                                        Rtn = -1
                                    End If
                                    AppClass.cNowDoc.SetDocumentSaved(datasaved)
                                End If
                            Else
                                ' Mode 3 with a nonzero output mode or type displays once, using
                                ' the document current after the loop and the saved flag from the
                                ' last matched file.
                                If (GetMultViewParamOutMode() = 0 And GetMultViewParamOutType() = 0) Then
                                    'なにもしない
                                Else
                                    If (AppClass.cSub.SheetDisplayPro(0, 0, AppClass.cNowDoc) <> 0) Then
                                        Rtn = -1
                                    End If
                                    AppClass.cNowDoc.SetDocumentSaved(datasaved)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' cNowDoc and MultiRunMode are restored even when the run stopped early.
            AppClass.cNowDoc = save1

            AppClass.cSub.MultiRunMode = 0

        End If

        Return (Rtn)

    End Function
    ''' <summary>
    ''' Runs every entry whose AutoRun is not "0", but only when the book property DsmMultiAutoRun
    ''' is "1". Mindex is left at the last entry, while cNowDoc is restored.
    ''' </summary>
    Public Function MultiDocumentAutoRun() As Integer
        Dim api As DatalizerApi
        Dim doc As Document
        Dim file As CommonTypeDef.MultiFileListInfo
        Dim id As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ngcount As Integer
        Dim save1 As Document
        Dim save2 As Integer
        Dim save3 As Integer
        Dim Rtn As Integer = 0

        save1 = AppClass.cNowDoc

        ' MultiInfoBookDataWrite sets this property when any entry has AutoRun other than "0".
        If (AppClass.cSub.GetCustomDocumentEx("DsmMultiAutoRun").Equals("1")) Then
            If (MultiLinkFileOpen(1)) Then
                For id = 0 To GetMultiInfoCount() - 1
                    SetMultiInfoIndex(id)
                    If Not (GetMultiInfoAutoRun().Equals("0")) Then
                        ngcount = 0
                        If (GetMultiInfoAutoRun().Equals("2")) Then
                            ' The output mode is read before the entry call and written back after
                            ' it, so the value from before the call is kept.
                            save2 = GetMultViewParamOutMode()
                            api = New DatalizerApi(AppClass, AppClass.cNowDoc)
                            api.RsMSFCtlEx(1, "", GetMultiInfoFileId)
                            api.Dispose()
                            SetMultViewParamOutMode(save2)

                            'JOBユーザー情報
                            For i = 0 To GetMultiInfoFileListCount() - 1
                                file = GetMultiInfoFileList(i)
                                If (file.FileName.Length <> 0) Then
                                    ' Each listed file is reloaded in its matching open document;
                                    ' a failed reload or a failed user group check adds to
                                    ' ngcount.
                                    For j = 0 To AppClass.GetDocumentCount() - 1
                                        doc = AppClass.GetDocument(j)
                                        If (file.FileName.Equals(doc.GetFileId)) Then
                                            api = New DatalizerApi(AppClass, doc)
                                            If (api.RsSFLCtlEx(1, "", file.FileName) = 0) Then
                                                doc.SetViewParamOutMode(GetMultViewParamOutMode())
                                                If Not (AppClass.cSub.UserGroupCheck2(1, doc)) Then
                                                    ngcount = ngcount + 1
                                                End If
                                            Else
                                                ngcount = ngcount + 1
                                            End If
                                            api.Dispose()
                                            Exit For
                                        End If
                                    Next j
                                End If
                            Next i

                        End If
                        ' The run is skipped only when every listed file failed. Example: with 3
                        ' files, 3 failures skip the run and 2 failures run it. With an empty list
                        ' the counts match, so nothing runs.
                        If (GetMultiInfoFileListCount <> ngcount) Then
                            ' MultiDocumentRun resets MultiRunMode to 0, so the value from before
                            ' the run is put back.
                            save3 = AppClass.cSub.MultiRunMode
                            Rtn = MultiDocumentRun()
                            AppClass.cSub.MultiRunMode = save3
                        End If
                    End If
                Next id

            End If

        End If
        ' Only the result of the last entry run is returned.
        AppClass.cNowDoc = save1
        Return Rtn

    End Function
    '一覧に記載されているファイルをオープン
    Public Function MultiLinkFileOpen(ByVal Id As Integer) As Boolean
        ' Activates or opens each named file in order and returns True only if the last one
        ' processed succeeded. A list with no named files returns False, so callers run nothing.
        Dim Rtn As Boolean = False
        Dim file As CommonTypeDef.MultiFileListInfo
        Dim i As Integer
        Dim j As Integer
        Dim doc As Document
        Dim api As DatalizerApi
        Dim find As String
        Dim filefind As Boolean
        Dim addeddoc As Boolean
        Dim fileopen As Boolean

        For i = 0 To GetMultiInfoFileListCount() - 1
            file = GetMultiInfoFileList(i)
            If (file.FileName.Length <> 0) Then
                filefind = False
                find = file.FileName

                '既存のドキュメントに存在する場合は、アクティブ化
                For j = 0 To AppClass.GetDocumentCount() - 1
                    ' A file is already open when a document's FileId equals the entry's FileName;
                    ' that document gets the entry's output mode and link job status.
                    doc = AppClass.GetDocument(j)
                    If find.Equals(doc.GetFileId) Then
                        filefind = True
                        'File情報の表示モードを上書き
                        doc.SetViewParamOutMode(GetMultViewParamOutMode())

                        AppClass.cNowDoc = doc
                        AppClass.cNowDoc.LinkFileJobStatus = mcLinkFileJobStatus
                        Rtn = True
                        Exit For
                    End If
                Next j

                If Not (filefind) Then
                    'Link情報が存在しない場合に、ドキュメントを作成し、ファイルオープン処理を行う
                    addeddoc = False
                    ' If the current document already has data, a new document is needed. When the
                    ' document limit is reached, the whole loop stops with False.
                    If (AppClass.cNowDoc.GetJigenSuu(0) > 0) Then
                        'カレントドキュメントの実績がある場合は処理対象外
                        'TOP、下位処理から作業
                        If (AppClass.cSub.CheckMaxDocumentCount(1)) Then
                            Rtn = False
                            Exit For
                        Else
                            ' The later steps work on AppClass.cNowDoc, and the rollback below
                            ' deletes that document by name when one was added here.
                            AppClass.AddDocument()
                            addeddoc = True
                        End If
                    End If


                    fileopen = False
                    ' The file is opened only when DocumentFileIDCheck returns False; a True
                    ' result falls through to the rollback as a failure.
                    If Not (AppClass.cSub.DocumentFileIDCheck(1, find)) Then

                        'JOBユーザー情報
                        api = New DatalizerApi(AppClass, AppClass.cNowDoc)

                        If (api.RsSFLCtlEx(1, "", find) = 0) Then
                            fileopen = True
                            'シート選択欄の読込呼び出し
                            If (Not AppClass.frmLayoutDialog Is Nothing) Then
                                AppClass.frmUtility.LayoutTabLoad(True, True)
                            End If
                            '連携ファイルジョブステータス
                            AppClass.cNowDoc.LinkFileJobStatus = mcLinkFileJobStatus
                            'File情報の表示モードを上書き
                            AppClass.cNowDoc.SetViewParamOutMode(GetMultViewParamOutMode())
                            Rtn = True
                        End If
                        api.Dispose()
                    End If
                    ' On failure, an added document is deleted and a reused one is reinitialized,
                    ' so no half-opened document is left behind; the loop then stops.
                    If Not (fileopen) Then

                        If (addeddoc) Then
                            AppClass.DeleteDocumentDoc(AppClass.cNowDoc.DocName)
                        Else
                            AppClass.cNowDoc.Document_Initialize()
                        End If

                        Rtn = False
                        ' The message naming the file is shown only when Id is 1.
                        If (Id = 1) Then
                            MsgBox("'" & find & "'" & System.Environment.NewLine & AppClass.cSub.GetDrsumString("MSG_245"), MsgBoxStyle.Exclamation, AppClass.cSub.GetDrsumString("MSG_000"))
                        End If
                        Exit For
                    End If
                End If
            End If
        Next i

        Return Rtn

    End Function

    Public Sub MultiInfoBookDataRead()
        Dim x As Integer
        Dim y As Integer
        Dim temp As String
        Dim multichk As String
        Dim sp() As String

        ' The list of entry names may continue in a second property, because the writer splits it
        ' at 254 characters. Joining the two parts without a separator restores the names,
        ' including a name split at the boundary.
        temp = AppClass.cSub.GetCustomDocumentEx("DsmMultiDocName")
        multichk = AppClass.cSub.GetCustomDocumentEx("DsmMultiDocName2")

        If (multichk.Length <> 0) Then
            temp = temp & multichk
        End If

        Dim xmlData As String

        If temp.Length <> 0 Then
            sp = Split(temp, ",")

            For x = 0 To UBound(sp)
                y = 1
                xmlData = ""
                ' Chunks are read as DsmMultiInfo<name>1, 2, … until the first empty one, then
                ' joined in order.
                Do
                    temp = AppClass.cSub.GetCustomDocumentEx("DsmMultiInfo" & sp(x) & CStr(y))
                    If (temp.Length = 0) Then
                        Exit Do
                    End If

                    xmlData = xmlData & temp
                    y = y + 1
                Loop
                If (xmlData.Length <> 0) Then
                    ' Decompression depends on the book property DsmPropertyCompress being "1".
                    If (AppClass.cSub.GetCustomDocumentEx("DsmPropertyCompress").Equals("1")) Then
                        xmlData = AppClass.cSub.GetStringDecompress(xmlData)
                    End If

                    ' Chr(3) was written in place of line breaks, so it is turned back into line
                    ' breaks before parsing.
                    temp = Replace(xmlData, Chr(3), System.Environment.NewLine, , , CompareMethod.Text)

                    ' A new entry is created and selected before reading, because the XML readers
                    ' fill the entry at Mindex.
                    AddMultiInfo2()
                    Dim sp2() As String
                    sp2 = Split(temp, "*@/-**-/@*")
                    ' An entry whose XML fails to read is deleted again. The view parameter part
                    ' is applied only when the marker split gave a second part.
                    If MultiInfoReadXmlData(sp2(0)) < 0 Then
                        DeleteMultiInfo()
                    ElseIf sp2.Length > 1 Then
                        SetMultiViewParamDataXml(sp2(1))
                    End If

                End If
            Next x
        End If
    End Sub

    Public Sub MultiInfoBookDataWrite()
        Dim multi As CommonTypeDef.MultiInfo
        Dim filedata As String
        Dim setdata As String
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim autoflg As Boolean = False
        ' MultiInfoMakeXmlBook reads the entry at Mindex, so Mindex is moved to each entry in turn
        ' and restored afterwards.
        Dim saveindex As Integer = Mindex

        filedata = ""

        For x = 0 To GetMultiInfoCount() - 1
            multi = DirectCast(Minfo.Item(x), CommonTypeDef.MultiInfo)

            If (filedata.Length <> 0) Then
                filedata = filedata & ","
            End If
            filedata = filedata & multi.MDocName

            Mindex = x
            setdata = MultiInfoMakeXmlBook()

            y = 1
            ' All existing chunks for the name are deleted up to the first missing number, so a
            ' shorter new value leaves no old chunks that the reader would append.
            Do
                If Not (AppClass.cSub.DeleteCustomDocument("DsmMultiInfo" & multi.MDocName & CStr(y))) Then
                    Exit Do
                End If
                y = y + 1
            Loop

            ' Line breaks become Chr(3) before storing; MultiInfoBookDataRead reverses this.
            setdata = Replace(setdata, System.Environment.NewLine, Chr(3), , , CompareMethod.Text)

            ' Compression here follows the client setting SysPropertyCompress.
            If (cClientSettings.Instance.SysPropertyCompress = 1) Then
                setdata = AppClass.cSub.SetStringCompress(setdata)
            End If

            z = 1
            ' Writes 254-character chunks numbered from 1. Example: a 600-character value gives
            ' chunk 1 (characters 1-254), chunk 2 (255-508) and chunk 3 (509-600).
            For y = 1 To setdata.Length Step 254
                Dim temp As String
                temp = Mid(setdata, y, 254)

                AppClass.cSub.SetCustomDocumentEx("DsmMultiInfo" & multi.MDocName & CStr(z), temp)
                z = z + 1
            Next y

            If Not (multi.AutoRun.Equals("0")) Then
                autoflg = True
            End If

        Next x

        Mindex = saveindex

        If filedata.Length <> 0 Then
            ' A name list of 254 characters or more is split: the first 254 go to DsmMultiDocName
            ' and the rest to DsmMultiDocName2.
            If (filedata.Length < 254) Then
                AppClass.cSub.SetCustomDocument("DsmMultiDocName", filedata)
            Else
                AppClass.cSub.SetCustomDocument("DsmMultiDocName", Left(filedata, 254))
                AppClass.cSub.SetCustomDocument("DsmMultiDocName2", Mid(filedata, 255))
            End If
            ' Any entry with AutoRun other than "0" sets DsmMultiAutoRun, and DsmAutoRun is set
            ' only if it is currently empty.
            If (autoflg) Then
                AppClass.cSub.SetCustomDocument("DsmMultiAutoRun", "1")
                If (AppClass.cSub.GetCustomDocumentEx("DsmAutoRun").Length = 0) Then
                    AppClass.cSub.SetCustomDocument("DsmAutoRun", "1")
                End If
            End If
        End If

    End Sub

    Public Sub MultiInfoBookDataDelete()
        Dim x As Integer
        Dim y As Integer
        Dim temp As String
        Dim mult As String
        Dim sp() As String

        ' Uses the same name list and chunk numbering as the read method to delete every stored
        ' chunk, then the name properties.
        temp = AppClass.cSub.GetCustomDocumentEx("DsmMultiDocName")
        mult = AppClass.cSub.GetCustomDocumentEx("DsmMultiDocName2")

        If (mult.Length <> 0) Then
            temp = temp & mult
        End If

        If temp.Length <> 0 Then
            sp = Split(temp, ",")
            For x = 0 To UBound(sp)
                temp = "DsmMultiInfo"
                y = 1
                Do
                    If Not (AppClass.cSub.DeleteCustomDocument(temp & sp(x) & CStr(y))) Then
                        Exit Do
                    End If
                    y = y + 1
                Loop
            Next x
            AppClass.cSub.DeleteCustomDocument("DsmMultiDocName")
            If (mult.Length <> 0) Then
                AppClass.cSub.DeleteCustomDocument("DsmMultiDocName2")
            End If
        End If
        ' The auto-run flag is deleted even when no entry names were stored.
        AppClass.cSub.DeleteCustomDocument("DsmMultiAutoRun")

    End Sub
    Public Sub SheetDispRangeSelect()
        Dim layout As MultiLayoutDailog
        Dim dispsheet As String
        Dim i As Integer
        Dim b As Boolean
        Dim a As String

        ' Does nothing unless the layout dialog exists and has a selected row.
        If (AppClass.frmMultiLayout Is Nothing) Then
            Exit Sub
        End If

        layout = AppClass.frmMultiLayout

        If (layout.DataGridView1.SelectedRows.Count <= 0) Then
            Exit Sub
        End If

        'Display SheetSelect
        dispsheet = layout.GetDspSheetName()

        b = False

        ' Excel sheets are indexed from 1. A visible sheet whose name matches, ignoring case, is
        ' activated. If the active sheet already has that name, the search also ends. A matching
        ' hidden sheet is not activated.
        For i = 1 To AppClass.ThisApplication.ActiveWorkbook.Sheets.Count
            If (b) Then
                Exit For
            End If
            If (UCase(dispsheet).Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.Sheets(i).name))) Then
                If ((AppClass.ThisApplication.ActiveWorkbook.Sheets.Item(i).Visible) = Excel.XlSheetVisibility.xlSheetVisible) Then
                    AppClass.ThisApplication.ActiveWorkbook.Sheets(i).Activate()
                    b = True
                End If
            ElseIf (UCase(dispsheet).Equals(UCase(AppClass.ThisApplication.ActiveWorkbook.ActiveSheet.name))) Then
                b = True
            End If
        Next i

        ' The cell range from the dialog is selected only when the sheet was found or is already
        ' active.
        If (b) Then
            a = layout.GetDispCellRange()
            AppClass.ThisApplication.Range(a).Select()
        End If
    End Sub

    Public Function GetPostCalcJoinFieldID() As String
        Dim join_head As String = "msf"
        Dim find_join As Boolean
        Dim joinField As String = String.Empty
        Dim rtn As String
        Dim i As Integer
        Dim j As Integer

        ' Returns the lowest "msf<n>" not used as a join field Id. Example: with msf1 and msf3 in
        ' use the result is msf2. If all of 1 to 9999 are in use, "msf9999" is returned anyway.
        For i = 1 To 9999

            joinField = join_head & CStr(i)
            find_join = False

            For j = 0 To GetAllMultiJoinFieldCount() - 1
                If (GetMultiJoinFieldData(j).Id.Equals(joinField)) Then
                    find_join = True
                    Exit For
                End If
            Next j
            If Not (find_join) Then
                Exit For
            End If
        Next i

        rtn = joinField
        Return rtn

    End Function
    Public Function GetPostCalcID() As String
        Dim join_head As String = "mspc"
        Dim find_join As Boolean
        Dim joinField As String = String.Empty
        Dim rtn As String
        Dim i As Integer
        Dim j As Integer

        ' Same search as GetPostCalcJoinFieldID over the post-calculation Ids, with prefix "mspc";
        ' if all are in use, "mspc9999" is returned.
        For i = 1 To 9999

            joinField = join_head & CStr(i)
            find_join = False

            For j = 0 To GetAllMultiPostCalcCount() - 1
                If (GetMultiPostCalcData(j).Id.Equals(joinField)) Then
                    find_join = True
                    Exit For
                End If
            Next j
            If Not (find_join) Then
                Exit For
            End If
        Next i

        rtn = joinField
        Return rtn

    End Function

    '後処理
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the entry list is emptied; the fields and AppClass are not released.
        Minfo.Clear()
    End Sub


End Class
