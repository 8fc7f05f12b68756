''' <summary>
''' Shows a borderless login form that lists servers kept as comma-separated rows in the client
''' settings, lets the user pick one and authenticates against it. On load, InitializeCtrl applies
''' the system save policy first, blanking stored users and/or passwords in the settings rows.
''' InitializeLoad then parses those rows into the ServerList grid and the combo box. Login builds
''' the service and management URLs from the chosen row and sends the credentials through cApi. On
''' success it writes the chosen save options back to the settings and the matching row. The form
''' disposes cApi when it closes.
''' </summary>
Public Class LoginDialog
    Inherits System.Windows.Forms.Form

    Private appclass As AddinDatalizerClass
    Dim cApi As DatalizerApi
    ''' <summary>
    ''' Row n lines up with ComboBox1 item n because InitializeLoad fills both together. Column 5
    ''' holds the password in its stored form, not as typed, and Login sends it unchanged when the
    ''' mask is shown.
    ''' </summary>
    Dim ServerList(,) As String = New String(0, 10) {}   '0:ID, 1:Hostname, 2:Port, 3:Path 4:User 5:Pass 6:表示順
    Private mousePoint As Point

    Public Sub New(ByVal app As AddinDatalizerClass)
        InitializeComponent()
        appclass = app
        appclass.frmUtility.FormOpacity(Me)
        ' cApi is bound to the current document here and disposed in FormClosed, so each dialog
        ' instance serves one login attempt cycle.
        cApi = New DatalizerApi(appclass, appclass.cNowDoc)
        ' MouseDown is wired here while MouseMove uses Handles; dragging needs both.
        AddHandler Me.MouseDown, AddressOf Form1_MouseDown
    End Sub

    Private Sub LoginDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters: InitializeCtrl may rewrite ServerSetting to strip users and
        ' passwords, and InitializeLoad must read the rewritten rows.
        Call InitializeCtrl()
        Call InitializeLoad()
        Me.TextBox_User.Focus()
    End Sub

    Private Sub LoginDialog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        cApi.Dispose()
    End Sub

    Private Sub LoginDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Login()
        ElseIf e.Control And e.KeyCode = Keys.C Then
            TextBox_User.Clear()
            TextBox_Pass.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the grab point, negated, for Form1_MouseMove, which drags the borderless form by it.
    ''' </summary>
    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            mousePoint = New Point(-e.X, -e.Y)
        End If
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            ' The form shifts by exactly the cursor's movement. Example: Left is 100 and the grab
            ' is at x 20, so mousePoint.X is -20; moving to e.X 25 gives 100 - 20 + 25 = 105, a
            ' 5-pixel shift that keeps the grab point under the cursor.
            Me.SetDesktopLocation(Me.Left + mousePoint.X + e.X, Me.Top + mousePoint.Y + e.Y)
        End If
    End Sub

    Private Sub Button_Login_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Login.MouseEnter
        ' Each _f2 resource is the hover image for its button, and the matching MouseLeave handler
        ' puts the plain image back.
        Button_Login.Image = My.Resources.login_login_button_f2
    End Sub

    Private Sub Button_Login_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Login.MouseLeave
        Button_Login.Image = My.Resources.login_login_button
    End Sub

    Private Sub Button_Setup_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Setup.MouseEnter
        Button_Setup.Image = My.Resources.login_setting_button_f2
    End Sub

    Private Sub Button_Setup_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Setup.MouseLeave
        Button_Setup.Image = My.Resources.login_setting_button
    End Sub

    Private Sub Button_Cancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Cancel.MouseEnter
        Button_Cancel.Image = My.Resources.login_cancel_button_f2
    End Sub

    Private Sub Button_Cancel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Cancel.MouseLeave
        Button_Cancel.Image = My.Resources.login_cancel_button
    End Sub

    Private Sub Button_Login_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Login.Click
        Call Login()
    End Sub

    Private Sub Button_Setup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Setup.Click
        Call ServerSetting()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' SelectedIndex is used directly as the ServerList row, relying on the alignment kept by
        ' InitializeLoad.
        Me.TextBox_User.Text = ServerList(ComboBox1.SelectedIndex, 4)

        ' The real password never reaches the box. The seven-asterisk mask tells Login to send the
        ' stored column 5 value instead of encrypting the box text.
        If ServerList(ComboBox1.SelectedIndex, 5).Length > 0 Then
            Me.TextBox_Pass.Text = "*******"
        Else
            Me.TextBox_Pass.Text = ""
        End If
        Me.TextBox_User.SelectAll()
        Me.TextBox_User.Focus()
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_User.GotFocus
        Me.TextBox_User.SelectAll()
    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_Pass.GotFocus
        Me.TextBox_Pass.SelectAll()
    End Sub

    Private Sub InitializeCtrl()
        Dim vServerList As ArrayList
        Dim vstr() As String
        Dim i As Integer
        ' Policy 0 forbids saving anything: both checkboxes are hidden, the flags are cleared, and
        ' fields 4 (user) and 5 (password) are blanked in every row. Policy 2 allows the user
        ' only, so only field 5 is blanked. Other values leave the rows alone. For example, under
        ' policy 0 the row "A,srv,80,app,bob,xyz,1" becomes "A,srv,80,app,,,1". The length checks
        ' leave shorter, older rows as they are.
        Select Case cClientSettings.Instance.SysLoginSave
            Case 0
                '以前のログイン設定を無効にする。
                CheckBox_LoginSave.Visible = False
                CheckBox_PasswordSave.Visible = False

                cClientSettings.Instance.PasswordSave = 0
                cClientSettings.Instance.SysLoginPasswordSave = 0

                vServerList = cClientSettings.Instance.ServerSetting
                For i = 0 To vServerList.Count - 1
                    vstr = Split(vServerList(i), ",")
                    If vstr.Length > 4 Then vstr(4) = String.Empty
                    If vstr.Length > 5 Then vstr(5) = String.Empty
                    vServerList(i) = String.Join(",", vstr)
                Next
                cClientSettings.Instance.ServerSetting = vServerList
            Case 2
                CheckBox_PasswordSave.Visible = False
                cClientSettings.Instance.SysLoginPasswordSave = 0

                vServerList = cClientSettings.Instance.ServerSetting
                For i = 0 To vServerList.Count - 1
                    vstr = Split(vServerList(i), ",")
                    If vstr.Length > 5 Then vstr(5) = String.Empty
                    vServerList(i) = String.Join(",", vstr)
                Next
                cClientSettings.Instance.ServerSetting = vServerList
        End Select

        ' コンテキストメニュー抑止
        Me.TextBox_User.ContextMenu = New ContextMenu()
        Me.TextBox_Pass.ContextMenu = New ContextMenu()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid and the combo from scratch on each call. Empty settings entries are
    ''' skipped, and n counts only the kept rows, so grid row n stays paired with combo item n.
    ''' </summary>
    Public Sub InitializeLoad()
        'サーバー名のリストを更新
        Dim vServerList As New ArrayList
        Dim vstr() As String
        Dim i As Integer
        Dim defName As String
        Dim n As Integer = 0

        ComboBox1.Items.Clear()
        TextBox_User.Clear()
        TextBox_Pass.Clear()

        vServerList = cClientSettings.Instance.ServerSetting
        If vServerList.Count = 0 Then
            ' An empty list still gets a one-row grid, while the combo stays empty.
            ReDim ServerList(0, 10)
        Else
            ReDim ServerList(vServerList.Count - 1, 10)
        End If

        ComboBox1.Items.Clear()
        For i = 0 To vServerList.Count - 1
            If vServerList(i).ToString.Length < 1 Then Continue For
            vstr = Split(vServerList(i), ",")
            If i = 0 Then defName = vstr(0)
            ' Fields are copied by position, so a row may have at most 11 fields, the grid's
            ' width.
            For j As Integer = 0 To UBound(vstr)
                ServerList(n, j) = vstr(j)
                '一覧に追加
                If j = 0 Then
                    ComboBox1.Items.Add(vstr(j))
                End If
            Next
            '旧バージョンとの互換性を保持
            If vstr.Length < 5 Then
                ServerList(n, 4) = "" 'User
                ServerList(n, 5) = "" 'パスワード
                ServerList(n, 6) = "1" '表示順序
            End If
            n += 1
        Next

        ' The server name saved at the last login, not the first row, decides the initial
        ' selection.
        defName = cClientSettings.Instance.ServerName

        ' Policy 1 restores both checkboxes from the saved flags, policy 2 restores only
        ' login-save, and any other policy clears both. The CheckedChanged handlers below keep the
        ' pair consistent.
        Select Case cClientSettings.Instance.SysLoginSave
            Case 1
                If cClientSettings.Instance.PasswordSave = 1 Then
                    Me.CheckBox_LoginSave.Checked = True
                    If cClientSettings.Instance.SysLoginPasswordSave = 1 Then
                        Me.CheckBox_PasswordSave.Checked = True
                    Else
                        Me.CheckBox_PasswordSave.Checked = False
                    End If
                End If
            Case 2
                If cClientSettings.Instance.PasswordSave = 1 Then
                    Me.CheckBox_LoginSave.Checked = True
                End If
            Case Else
                Me.CheckBox_LoginSave.Checked = False
                Me.CheckBox_PasswordSave.Checked = False
        End Select

        ' Selecting by name raises SelectedIndexChanged, which fills in the user and the mask. If
        ' no item has this name, nothing is selected and Login will stop at its first check.
        ComboBox1.SelectedItem = defName
    End Sub

    Private Sub Login()
        ' Both checks run before the buttons are disabled, so an early exit leaves the form
        ' usable.
        If ComboBox1.SelectedItem Is Nothing Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_143"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            Exit Sub
        End If

        If TextBox_User.Text.Length < 1 Then
            MsgBox(appclass.cSub.GetDrsumString("MSG_144"), MsgBoxStyle.Exclamation, appclass.cSub.GetDrsumString("MSG_000"))
            Exit Sub
        End If

        'ログイン認証サーバアドレスを定義
        Button_Login.Enabled = False
        Button_Setup.Enabled = False
        Button_Cancel.Enabled = False
        Dim target As Integer

        Dim httpPass As String
        Dim ServerName As String
        Dim svcAddress As String
        Dim dlzAddress As String
        Dim User As String

        Dim Pass As String
        Dim Ret As String

        target = ComboBox1.SelectedIndex

        If ServerList(target, 2).Equals("443") Then
            httpPass = "https://"
        Else
            httpPass = "http://"
        End If
        If ServerList(target, 2).Length > 0 Then
            svcAddress = httpPass & ServerList(target, 1) & ":" & ServerList(target, 2) & "/" & ServerList(target, 3) & "/services/"
            dlzAddress = httpPass & ServerList(target, 1) & ":" & ServerList(target, 2) & "/" & ServerList(target, 3) & "/Datalizer/"
        Else
            svcAddress = httpPass & ServerList(target, 1) & "/" & ServerList(target, 3) & "/services/"
            dlzAddress = httpPass & ServerList(target, 1) & "/" & ServerList(target, 3) & "/Datalizer/"
        End If
        ServerName = ComboBox1.Text
        User = TextBox_User.Text

        Pass = TextBox_Pass.Text
        ' The masked case sends the stored column 5 value as is. Typed text goes through
        ' PassWordEncryption2 with mode 0 first.
        If Pass.Equals("*******") Then
            Pass = ServerList(target, 5)
        Else
            Pass = appclass.cSub.PassWordEncryption2(0, Pass)
        End If


        ' An empty return string means success. Any other text is a failure, after which
        ' RsApiReturn decides whether the form still closes.
        Ret = cApi.RsLogin(ServerName, svcAddress, User, Pass)
        If Ret.Length = 0 Then
            ' A password changed at login (C2140) is the one to keep.
            Pass = appclass.cSub.PassWord
            '**ログイン認証成功
            '**コマンドバーの設定
            appclass.cmdbarCtl.Login()
            '**サーバー情報の保存
            If CheckBox_LoginSave.Checked = True Then
                cClientSettings.Instance.PasswordSave = 1
                cClientSettings.Instance.ServerName = ServerName
                cClientSettings.Instance.Address = svcAddress
                cClientSettings.Instance.ManageAddress = dlzAddress
                ServerList(target, 4) = User
                cClientSettings.Instance.User = User
                If CheckBox_PasswordSave.Checked = True Then
                    ServerList(target, 5) = Pass
                    cClientSettings.Instance.Password = Pass
                    cClientSettings.Instance.SysLoginPasswordSave = 1
                Else
                    ServerList(target, 5) = ""
                    cClientSettings.Instance.Password = ""
                    cClientSettings.Instance.SysLoginPasswordSave = 0
                End If
            Else
                cClientSettings.Instance.PasswordSave = 0
                cClientSettings.Instance.ServerName = ServerName
                cClientSettings.Instance.Address = svcAddress
                cClientSettings.Instance.ManageAddress = dlzAddress
                ServerList(target, 4) = ""
                ServerList(target, 5) = ""
                cClientSettings.Instance.User = ""
                cClientSettings.Instance.Password = ""
                cClientSettings.Instance.SysLoginPasswordSave = 0
            End If
            ' k counts only nonblank entries, as InitializeLoad did, so k = target lands on the
            ' settings entry behind the chosen combo item. Example: with entries A, blank, B and
            ' target 1, k is 0 at idx 0 and 1, and reaches 1 at idx 2, so B is replaced.
            Dim vServerList As ArrayList
            vServerList = cClientSettings.Instance.ServerSetting
            Dim k As Integer = -1
            For idx As Integer = 0 To vServerList.Count - 1
                If vServerList(idx).ToString.Length > 0 Then k += 1
                If k = target Then
                    ' The rebuilt row carries fields 0 to 6 only, so any fields past the display
                    ' order are not written back.
                    vServerList(idx) = ServerList(target, 0) & "," & ServerList(target, 1) & "," & ServerList(target, 2) & "," & ServerList(target, 3) & "," & ServerList(target, 4) & "," & ServerList(target, 5) & "," & ServerList(target, 6)
                    Exit For
                End If
            Next
            Me.Close()
            Return
        ElseIf cApi.RsApiReturn.Equals("P0040") Then
            '初回ログイン時
            '未登録でOK
            Me.Close()
            Return
        End If

        '**ログイン認証失敗
        '**コントロールの有効化
        Button_Login.Enabled = True
        Button_Setup.Enabled = True
        Button_Cancel.Enabled = True
    End Sub

    Private Sub ServerSetting()
        ' A new dialog is stored on appclass on each call, and Finally disposes it even if
        ' ShowDialog throws.
        appclass.frmServerSetting = New ServerListDialog(appclass)
        With appclass.frmServerSetting
            Try
                .ShowDialog()
            Finally
                If Not appclass.frmServerSetting Is Nothing Then
                    appclass.frmServerSetting.Dispose()
                End If
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Pings the host with a 1000 ms timeout and reports the outcome in a message box. Any
    ''' exception returns False and shows its message.
    ''' </summary>
    Private Function PingRun(ByVal hostname As String) As Boolean
        Try
            PingRun = My.Computer.Network.Ping(hostname, 1000)
            ' ping が通ったか確認する。
            If PingRun Then
                MessageBox.Show("Ping Success")
            Else
                MessageBox.Show("TimeOut")
            End If

        Catch ex As Exception
            PingRun = False
            MessageBox.Show(ex.Message)
        End Try
    End Function

    Private Sub CheckBox_LoginSave_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_LoginSave.CheckedChanged
        ' Together with the handler below, this keeps the rule that password-save implies
        ' login-save: clearing login-save clears password-save.
        If Me.CheckBox_LoginSave.Checked = False Then
            Me.CheckBox_PasswordSave.Checked = False
        End If
    End Sub

    Private Sub CheckBox_PasswordSave_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_PasswordSave.CheckedChanged
        ' Checking password-save also checks login-save, the other half of the same rule.
        If Me.CheckBox_PasswordSave.Checked = True Then
            Me.CheckBox_LoginSave.Checked = True
        End If
    End Sub
End Class
