' Drives multi-layout handling for the add-in through the shared appclass. It starts a
' multi-document run, tears down linked definition documents, outputs join fields, and looks up a
' definition file name by file id. MultiRun and LinkTeigiAllClose both stop early when the multi
' info file list is empty. MultieFileClose asks for confirmation, then closes the linked documents
' before deleting the multi info and closing the form.
Option Explicit On 

Imports System.Windows.Forms
Imports LayoutXml

Public Class MultiLayoutUtility

    Private appclass As AddinDatalizerClass

    Public Sub New(ByVal app As AddinDatalizerClass)
        appclass = app
    End Sub

    ''' <summary>
    ''' マルチレイアウトを配置する
    ''' </summary>
    Public Sub MultiRun()
        ' True from the check means there is nothing to run, so True here stops the launch.
        If MsfFileExecCheck() Then
            Exit Sub
        End If
        If appclass.frmMultiLayout IsNot Nothing Then
            appclass.frmMultiLayout.Close()
        End If
        appclass.cMDoc.MultiDocumentRun()
    End Sub

    ''' <summary>
    ''' msfファイルの存在チェック
    ''' </summary>
    Public Function MsfFileExecCheck(Optional ByVal id As Integer = 0) As Boolean

        If appclass.cMDoc.GetMultiInfoFileListCount() < 1 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' マルチクラスの開放
    ''' </summary>
    Public Function MultieFileClose() As Boolean

        Dim res As Boolean = False
        'リンクしている単票の存在チェック
        If appclass.cMDoc.GetMultiInfoCount() > 0 Then
            Dim msgbut As Integer
            ' If linked entries exist and the user answers No, nothing is closed and the function
            ' returns False. In every other case it returns True.
            msgbut = MsgBox(appclass.cSub.GetDrsumString("MSG_240"), MsgBoxStyle.Information Or MsgBoxStyle.YesNo, appclass.cSub.GetDrsumString("MSG_000"))
            If msgbut = MsgBoxResult.No Then
                Return res
            End If
        End If

        'リンク単票のクローズ
        If appclass.GetDocumentCount() > 0 Then
            '単票すべてクローズ
            appclass.mLayoutUtility.LinkTeigiAllClose()
        End If

        '複合票定義ファイルの削除
        appclass.cMDoc.DeleteMultiInfo()

        'フォームが立ち上がっていればクローズ
        If appclass.frmMultiLayout IsNot Nothing Then
            appclass.frmMultiLayout.Close()
        End If
        res = True

        Return res
    End Function
    ''' <summary>
    ''' リンクしている定義をすべてクローズする
    ''' </summary>
    Public Sub LinkTeigiAllClose()
        If appclass.cMDoc.GetMultiInfoFileListCount() < 1 Then
            Exit Sub    'ﾌﾟﾛﾊﾟﾃｨが存在しない場合は終了
        End If
        Dim fid As String
        ' The loop runs backwards because DeleteDocumentFileId removes documents, which shifts
        ' later indexes. A forward loop would skip entries. A nonnegative check result marks a
        ' document as linked.
        For i As Integer = appclass.GetDocumentCount() - 1 To 0 Step -1
            fid = appclass.GetDocument(i).GetFileId()
            If appclass.cMDoc.DefinfileToMultiFileCheck(1, fid) >= 0 Then
                'ドキュメントクローズ
                appclass.DeleteDocumentFileId(fid)
            End If
        Next
        ' After removal, a zero GetJigenSuu(0) on the current document closes all forms. Otherwise
        ' the layout dialog, if open, is reloaded.
        If appclass.cNowDoc.GetJigenSuu(0) < 1 Then
            appclass.frmUtility.AllFormClose(0)
        Else
            '帳票用レイアウト取込み終了
            If appclass.frmLayoutDialog IsNot Nothing Then
                appclass.frmLayoutDialog.DocumentAllLoad()
                appclass.frmUtility.DefinitionChangeClose()
            End If
        End If
    End Sub

    Public Function ssda() As Boolean

    End Function

    ''' <summary>
    ''' 外部結合フィールド出力
    ''' </summary>
    Public Sub JoinFiled()

        ' The API object is created for the current document and disposed right after the join
        ' field output.
        Dim api As New DatalizerApi(appclass, appclass.cNowDoc)
        api.RsMDIJoinField()
        api.Dispose()
    End Sub

    ''' <summary>
    ''' ファイル名の取得
    ''' </summary>
    Public Function GetFileName(ByVal fileid As String) As String

        Dim filename As String = String.Empty
        ' This is a linear search that returns the first matching document's definition file name,
        ' or an empty string when no document has that id.
        For i As Integer = 0 To appclass.GetDocumentCount() - 1
            If fileid.Equals(appclass.GetDocument(i).GetFileId()) Then
                filename = appclass.GetDocument(i).GetTeiFileName()
                Exit For
            End If
        Next
        Return filename
    End Function

    ''' <summary>
    ''' レイアウトXMLファイルから定義列名ID取得
    ''' </summary>
    Public Function GetDefinitionColumnId() As String

        Dim colid As String = ""

        Return colid
    End Function

End Class
