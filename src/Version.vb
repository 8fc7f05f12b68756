' Builds the version dialog, whose read-only text box holds three diagnostic sections: product
' details, system details and a list of installed files. GetInfoText joins these sections in that
' order. Every helper reads the shared appclass, so the form works only when built through
' New(app) before Load runs. Section headings in the text start with "||||", items are indented
' four spaces, and file entries are indented eight. The server-manager link is shown only for a
' logged-in, non-Express session.
Imports System.IO
Imports System.Reflection

Public Class Version
    ''' <summary>
    ''' Set once in the constructor; the load handler, the link handler and all text builders reach
    ''' cSub and ThisApplication through it.
    ''' </summary>
    Dim appclass As AddinDatalizerClass
    Public Sub New(app As AddinDatalizerClass)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        appclass = app
        ' Must follow the assignment above, because opacity is applied through appclass.
        appclass.frmUtility.FormOpacity(Me)
    End Sub

    Private Sub fVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        appclass.frmColorSetting.ColorSetting(Me)

        ' An empty ContextMenu replaces the text box's default edit menu, so right-clicking shows
        ' no items.
        TextBox1.ContextMenu = New ContextMenu()

        Me.Text = "Dr.Sum EA Datalizer for Excel " + appclass.cSub.GetDrsumString("COMMON_116")
        ' Strings.Left("3.01", 1) yields "3", so the label reads "<ProductName> Ver3".
        Me.Label_ProductName.Text = My.Application.Info.ProductName + " Ver" + Strings.Left("3.01", 1)
        Me.Label_Copyright.Text = My.Application.Info.Copyright
        Me.LinkLabel_svrmgr.Text = cClientSettings.Instance.ManageAddress
        ' The link area covers the whole text, so any part of the address can be clicked.
        Me.LinkLabel_svrmgr.LinkArea = New LinkArea(0, Me.LinkLabel_svrmgr.Text.Length)
        Me.TextBox1.Clear()
        Me.TextBox1.Text = GetInfoText()

        ' This check and the login check below are independent. Either one hides the link, so it
        ' stays visible only when logged in and not Express.
        If appclass.cSub.IsDatalizerExpress Then
            Me.Label_svrmgr.Visible = False
            Me.LinkLabel_svrmgr.Visible = False
        End If

        If appclass.cSub.LoginStatus <> DrsumLoginStatus.Login Then
            Me.Label_svrmgr.Visible = False
            Me.LinkLabel_svrmgr.Visible = False
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Ok.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each section ends with its own line breaks, so no separator is inserted between them here.
    ''' </summary>
    Private Function GetInfoText() As String
        Dim sRet As String = ""

        '製品情報
        sRet = GetProductInfoText()

        'システム情報
        sRet = sRet & GetSystemInfoText()

        'インストール一覧情報
        sRet = sRet & GetInstallFiles()

        Return sRet
    End Function

    Private Function GetProductInfoText() As String
        Dim sRet As String = ""
        Dim sTemp As String

        'タイトル
        sTemp = ""
        ' Express can only be told apart while logged in; when logged out the title is always
        ' "Datalizer for Excel".
        If appclass.cSub.LoginStatus = DrsumLoginStatus.Login Then
            If appclass.cSub.IsDatalizerExpress Then
                sTemp = "Datalizer Express for Excel"
            Else
                sTemp = "Datalizer for Excel"
            End If
        Else
            sTemp = "Datalizer for Excel"
        End If
        ' The version line that follows takes the last nine characters of the build tag,
        ' "3.01.0004", so it reads "3.01 (3.01.0004)".
        sRet = sRet & "||||" & sTemp & Environment.NewLine

        'バージョン
        sRet = sRet & "    " & appclass.cSub.GetDrsumString("COMMON_073") & " : " & "3.01 (" & Strings.Right("DlClientCN2007.3.01.0004", 9) & ")" & Environment.NewLine

        ' The server line needs a login. The license line also needs a non-Express session.
        If appclass.cSub.LoginStatus = DrsumLoginStatus.Login Then
            '接続先サーバ
            sRet = sRet & "    " & appclass.cSub.GetDrsumString("COMMON_041") & " : " & appclass.cSub.GetConnectServerInfo() & Environment.NewLine

            '使用ライセンス
            If appclass.cSub.IsDatalizerExpress = False Then
                sRet = sRet & "    " & appclass.cSub.GetDrsumString("COMMON_161") & " : " & appclass.cSub.DisabledParam & Environment.NewLine
            End If

        End If

        '製造日時
        sRet = sRet & "    " & appclass.cSub.GetDrsumString("COMMON_004") & " : " & GetDatalizerUpdate() & Environment.NewLine
        ' The blank line separates this section from the system section that follows it.
        sRet = sRet & Environment.NewLine

        Return sRet
    End Function

    Private Function GetSystemInfoText() As String
        Dim sRet As String = ""

        'タイトル
        sRet = sRet & "||||" & appclass.cSub.GetDrsumString("COMMON_071") & Environment.NewLine

        'OS名
        sRet = sRet & "    " & appclass.cSub.GetDrsumString("COMMON_072") & " : " & GetOSInfo(0) & Environment.NewLine

        'OSバージョン
        sRet = sRet & "    " & appclass.cSub.GetDrsumString("COMMON_073") & " : " & GetOSInfo(1) & Environment.NewLine

        '.NET Framework
        sRet = sRet & "    .NET Framework : " & GetDotNetInfo(0) & "(build) " & GetDotNetInfo(1) & "(runtime)" & Environment.NewLine

        'Officeバージョン
        sRet = sRet & "    " & appclass.ThisApplication.Name & " " & appclass.ThisApplication.Version & "." & appclass.ThisApplication.Build & Environment.NewLine

        '利用可能物理メモリ
        sRet = sRet & Me.GetMemoryInfo & Environment.NewLine

        Return sRet
    End Function
    ''' <summary>
    ''' Reads the creation time of "&lt;AssemblyName&gt;.dll" in the application directory. It
    ''' splits the culture-formatted text on spaces and keeps the first token, the date part when
    ''' the format puts a space before the time. If the file is absent, it returns "Unknown".
    ''' </summary>
    Private Function GetDatalizerUpdate() As String
        Dim nature(2) As String
        Dim DtlDll_File As String = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".dll"

        If System.IO.File.Exists(DtlDll_File) = True Then
            nature = Split(System.IO.File.GetCreationTime(DtlDll_File).ToString, " ")
        Else
            nature(0) = "Unknown"
        End If

        Return nature(0)
    End Function
    ''' <summary>
    ''' An id of 0 gives the runtime version recorded in the executing assembly's image. Any other
    ''' id gives the runtime actually loaded, prefixed with "v".
    ''' </summary>
    Private Function GetDotNetInfo(ByVal id As Integer) As String
        Dim sRet As String

        If id = 0 Then
            'build
            sRet = System.Reflection.Assembly.GetExecutingAssembly.ImageRuntimeVersion
        Else
            'runtime
            sRet = "v" & Environment.Version.ToString
        End If

        Return sRet

    End Function

    ''' <summary>
    ''' Maps the platform and the major/minor version to a name; any combination not listed stays
    ''' "???". With id 0 it returns the name plus the service pack, for example Win32NT 5.1 becomes
    ''' "Windows XP " followed by the pack text. Any other id returns "Major.Minor (Build n)", for
    ''' example "6.1 (Build 7601)".
    ''' </summary>
    Private Function GetOSInfo(ByVal id As Integer) As String
        Dim os As System.OperatingSystem = System.Environment.OSVersion '環境
        Dim PlatformChar As String
        Dim VersionChar As String
        Dim ret As String

        '文字列初期化
        VersionChar = "???"
        PlatformChar = "???"

        '### OSの名前取得
        ' PlatformID を取得し、OS情報を出力
        Select Case os.Platform
            Case PlatformID.Win32Windows

                PlatformChar = "Win32Windows"

                '###バージョン取得
                ' OS情報からバージョンを取得し、出力
                If os.Version.Major = 4 Then
                    Select Case os.Version.Minor
                        Case 0
                            VersionChar = "Windows 95"
                        Case 10
                            VersionChar = "Windows 98"
                        Case 90
                            VersionChar = "Windows Me"
                        Case Else
                            '何もしない。
                    End Select
                End If
            Case PlatformID.Win32NT      '32 bit Windows NT
                PlatformChar = "Win32NT"
                ' OS情報から NT系OSのバージョンを取得し、出力
                If os.Version.Major = 4 Then
                    VersionChar = "Windows NT 4.0"
                ElseIf os.Version.Major = 5 Then

                    Select Case os.Version.Minor
                        Case 0
                            VersionChar = "Windows 2000"

                        Case 1
                            VersionChar = "Windows XP"
                        Case 2
                            VersionChar = "Windows Server 2003"
                        Case Else
                            '何もしない。
                    End Select
                ElseIf os.Version.Major = 6 Then
                    Select Case os.Version.Minor
                        Case 0
                            VersionChar = "Windows Vista"
                        Case Else
                            '何もしない。
                    End Select
                End If

            Case Else
                '何もしない（該当する条件はない）
        End Select

        'サービスパック
        If id = 0 Then
            'OS名、サービスパック
            ret = VersionChar & " " & os.ServicePack.ToString()
        Else
            'バージョン、ビルド情報
            ret = os.Version.Major & "." & os.Version.Minor & " (Build " & os.Version.Build & ")"
        End If


        Return ret

    End Function

    ''' <summary>
    ''' While logged in, the last character of the shown address is dropped and the access code is
    ''' appended as the _acd query parameter. Otherwise the address opens unchanged. Any failure,
    ''' including from Process.Start, is reported in a message box together with the attempted URL.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_svrmgr.LinkClicked
        Dim url As String = String.Empty
        Try
            If appclass.cSub.LoginStatus = DrsumLoginStatus.Login Then
                url = Strings.Left(Me.LinkLabel_svrmgr.Text, Me.LinkLabel_svrmgr.Text.Length - 1)
                url = url & "?_acd=" & cClientSettings.Instance.AccessCode
            Else
                url = Me.LinkLabel_svrmgr.Text
            End If
            Process.Start(url)
        Catch ex As Exception
            MsgBox(url & " - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists every file under the install path, grouped by directory. A directory line is written
    ''' only when the directory differs from the previous file's directory. GetAllFiles puts a
    ''' directory's own files before descending, so each directory's files are contiguous and each
    ''' heading appears once.
    ''' </summary>
    Private Function GetInstallFiles() As String
        Dim sRet As String = ""
        Dim filelist() As String
        Dim oldPathName As String = ""
        Dim sPathName As String = ""
        Dim updateTime As Date
        Dim i As Integer

        Try
            filelist = GetAllFiles(cClientSettings.Instance.SysInstallPath)

            For i = 0 To filelist.Length - 1
                Debug.Print(filelist(i))

                sPathName = IO.Path.GetDirectoryName(filelist(i))

                If oldPathName.Equals(sPathName) = False Then
                    sRet = sRet & "    " & sPathName & Environment.NewLine
                    oldPathName = sPathName
                End If

                ' The timestamp is converted to text using the current culture's date format.
                updateTime = File.GetLastWriteTime(filelist(i))
                sRet = sRet & "        " & Path.GetFileName(filelist(i)) & " (" & updateTime & ")" & Environment.NewLine

            Next

            ' The heading is added only after the loop succeeds. Any exception, such as a missing
            ' install path, clears the text, so the whole section disappears rather than appearing
            ' half-built.
            sRet = "||||Install Files" & Environment.NewLine & sRet

        Catch ex As Exception
            sRet = ""
        End Try

        Return sRet
    End Function

    ''' <summary>
    ''' Depth-first: first the directory's own files, then each subdirectory recursively. The
    ''' function always returns an array, and with no files it returns a zero-length one. Exceptions
    ''' from Directory calls are not caught here and pass up to GetInstallFiles.
    ''' </summary>
    Private Function GetAllFiles(ByVal rootPath As String) As String()
        Dim results As New ArrayList
        ' ファイルパス
        For Each filePath As String In Directory.GetFiles(rootPath, "*")
            results.Add(filePath)
        Next

        ' ディレクトリパス (再帰呼び出し)
        For Each dirPath As String In Directory.GetDirectories(rootPath)
            ' 再帰呼び出し
            Dim r() As String = GetAllFiles(dirPath)
            ' 結果をマージ
            If Not r Is Nothing Then
                results.AddRange(r)
            End If
        Next

        '呼び出し元にもどる
        Dim filelist(results.Count - 1) As String
        results.CopyTo(filelist, 0)
        Return filelist

    End Function

    ''' <summary>
    ''' Converts byte counts to thousands, labelled "(k)", for this process's working set, total
    ''' physical memory and available physical memory. CInt rounds to the nearest whole number, so
    ''' 2,048,500 bytes becomes 2049 (2048.5 rounds to the even neighbour 2048, plus the odd
    ''' fraction here pushes it up).
    ''' </summary>
    Private Function GetMemoryInfo() As String
        Dim ret As String = ""
        Dim memKb As Integer

        Dim totalMemoryKb As Integer
        Dim availableMemoryKb As Integer

        memKb = CInt(My.Application.Info.WorkingSet / 1000)

        totalMemoryKb = CInt(My.Computer.Info.TotalPhysicalMemory / 1000)

        availableMemoryKb = CInt(My.Computer.Info.AvailablePhysicalMemory / 1000)

        ret = "    " & appclass.cSub.GetDrsumString("COMMON_162") & "(k) : " & memKb.ToString & Environment.NewLine
        ret = ret & "    " & appclass.cSub.GetDrsumString("COMMON_163") & "(k) : " & totalMemoryKb.ToString & Environment.NewLine
        ret = ret & "    " & appclass.cSub.GetDrsumString("COMMON_164") & "(k) : " & availableMemoryKb.ToString & Environment.NewLine

        Return ret

    End Function

    ''' <summary>
    ''' Adds Ctrl+A select-all; it fires on key release while Control is held.
    ''' </summary>
    Private Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        If e.Control And e.KeyCode = Keys.A Then
            TextBox1.SelectAll()
        End If
    End Sub
End Class
