Imports System.IO
Imports System.Windows.Forms
Imports Datalizer

''' <summary>Jobs 1, 2 and 4 to 10: the expired password, the server list, the password, the language, the settings, the update check, help, version and the Office lock-down.</summary>
<Collection("Addin")>
Public Class EnvironmentJobTests
    Private ReadOnly host As AddinHost

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this runs before every test. It empties the
    ''' message log and drops any leftover dialog handler. Other host state, such as the login
    ''' status or the settings, carries over from earlier tests.
    ''' </summary>
    Public Sub New(ByVal host As AddinHost)
        Me.host = host
        host.Messages.Clear()
        host.Dialog = Nothing
    End Sub

    ' Job 2: the login dialog's Setup button; a server added in the list is saved to the settings file and offered by the login dialog.
    <Fact>
    Public Sub ServerAddedToTheListIsSavedAndOffered()
        ' Set inside the dialog handler while the login dialog is open and read after the click
        ' returns.
        Dim offered As String() = Nothing
        ' The handler runs for each form shown. ComboBox1 is read only after the Setup click
        ' returns, so its items already include the server added in the server list dialog.
        host.Dialog = Sub(f)
                          If TypeOf f Is ServerListDialog Then
                              AddinHost.Find(Of TextBox)(f, "TextBox_Name").Text = "Branch"
                              AddinHost.Find(Of TextBox)(f, "TextBox_Server").Text = "127.0.0.1"
                              AddinHost.Find(Of TextBox)(f, "TextBox_Port").Text = "8080"
                              AddinHost.Find(Of TextBox)(f, "TextBox_Context").Text = "datalizer"
                              ' Add has to run before Close so the entry exists when the server
                              ' list dialog returns to the login dialog.
                              AddinHost.Find(Of Button)(f, "Button_Add").PerformClick()
                              AddinHost.Find(Of Button)(f, "Button_Close").PerformClick()
                          ElseIf TypeOf f Is LoginDialog Then
                              AddinHost.Find(Of Button)(f, "Button_Setup").PerformClick()
                              ' Each combo item goes through CStr so the array can be compared
                              ' with the plain string "Branch".
                              offered = AddinHost.Find(Of ComboBox)(f, "ComboBox1").Items.Cast(Of Object).Select(Function(i) CStr(i)).ToArray()
                              ' Cancelling leaves the test without a login, so the only forms
                              ' logged are the two checked below.
                              AddinHost.Find(Of Button)(f, "Button_Cancel").PerformClick()
                          End If
                      End Sub
        host.Click("button_Login")
        Assert.Contains("Branch", offered)
        ' Reads the settings file under the user's ApplicationData folder, which checks that the
        ' entry reached disk and not only memory.
        Dim saved = File.ReadAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "DraveNix/DrSumEADatalizer/DatalizerExcel.config"))
        ' Checks the entry's first four comma-separated fields in the order they were typed: name,
        ' server, port, context.
        Assert.Contains("Branch,127.0.0.1,8080,datalizer,", saved)
        ' Each message has the form "FormName: text". Splitting at the colon keeps the form names,
        ' so exactly these two forms must be shown, in this order.
        Assert.Equal({"LoginDialog", "ServerListDialog"}, host.Messages.Select(Function(m) m.Split(":"c)(0)).ToArray())
    End Sub

    ' Job 4: the Change password button follows the server's setting at login (sysinf.txt's passwordType, 1 when absent); the new password, typed twice, is what the server keeps for the user.
    <Fact>
    Public Sub PasswordChangeIsKeptByTheServer()
        ' settings holds the original text of sysinf.txt. Each call appends one line to that
        ' original, not to the previous call's text.
        Dim sysinf = Path.Combine(host.DataDir, "sysinf.txt"), settings = File.ReadAllText(sysinf)
        ' Logs out through the API and logs in again so the server setting is read afresh, then
        ' asks the ribbon whether button_Password is visible.
        Dim shownAtLogin = Function(setting As String)
                               File.WriteAllText(sysinf, settings & setting)
                               host.Run(Sub()
                                            Dim api As New DatalizerApi(host.App, host.App.cNowDoc)
                                            api.RsLogout()
                                            api.Dispose()
                                        End Sub)
                               Assert.Equal("", host.Login())
                               Return host.Run(Function() host.AddIn.ribbon_Datalizer.GetVisible(New RibbonControl("button_Password")))
                           End Function
        Assert.False(shownAtLogin("passwordType=0" & vbLf))
        ' An empty setting means passwordType is absent. This call also writes the original
        ' sysinf.txt back.
        Assert.True(shownAtLogin(""))
        Dim users = Path.Combine(host.DataDir, "users.csv")
        Dim before = File.ReadAllText(users)
        Try
            host.Dialog = Sub(f)
                              If TypeOf f Is PasswordChangeDialog Then
                                  AddinHost.Find(Of TextBox)(f, "TextBox_NewPass").Text = "Secret-12"
                                  AddinHost.Find(Of TextBox)(f, "TextBox_Confirm").Text = "Secret-12"
                                  AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                              End If
                          End Sub
            host.Click("button_Password")
            ' The expected stored value comes from the client's own PassWordEncryption2, so the
            ' test does not depend on the encrypted form.
            Dim expected = host.Run(Function() host.App.cSub.PassWordEncryption2(0, "Secret-12"))
            ' Expects the user name, then the encrypted password, in the demo row of users.csv.
            Assert.Contains("demo," & expected & ",", File.ReadAllText(users))
            Assert.Equal(1, host.Run(Function() host.App.cSub.OutPara1))
        Finally
            ' Restores the users file and the in-memory password for "demo" so later tests can
            ' still log in with it.
            File.WriteAllText(users, before)
            host.Run(Sub() host.App.cSub.PassWord = host.App.cSub.PassWordEncryption2(0, "demo"))
        End Try
    End Sub

    ' Job 1: a password past its day is changed at login and the new one logs in next time; in the week before, the login only warns.
    <Fact>
    Public Sub ExpiredPasswordIsChangedAtLogin()
        Dim users = Path.Combine(host.DataDir, "users.csv")
        Dim before = File.ReadAllText(users)
        Dim confirm = host.Run(Function() host.App.cSub.GetDrsumString("MSG_001"))
        ' Answers message boxes by their text: Yes only to the MSG_001 box, No to any other.
        host.Reply = Function(m) If(m = confirm, DialogResult.Yes, DialogResult.No)
        Try
            ' Logs out first only when LoginStatus is 2, so the expiry login starts from a
            ' logged-out state.
            host.Run(Sub() If host.App.cSub.LoginStatus = 2 Then host.App.cmdutil.Logout())
            ' Replace changes every occurrence, filling the field after ",sales,1,1," with a date
            ' long past so the password counts as expired.
            File.WriteAllText(users, before.Replace(",sales,1,1,", ",sales,1,1,2000-01-01"))
            ' Adds a server named Expiry on the host's service port. The Finally block removes the
            ' last entry, so this one must still be last at that point.
            host.Run(Sub() cClientSettings.Instance.ServerSetting.Add("Expiry,127.0.0.1," & New Uri(host.ServiceUrl).Port & ",datalizer,,,1"))
            ' Any form other than the login dialog is treated as the password change dialog and
            ' given the new password twice.
            host.Dialog = Sub(f)
                              If TypeOf f Is LoginDialog Then
                                  AddinHost.Find(Of ComboBox)(f, "ComboBox1").SelectedItem = "Expiry"
                                  AddinHost.Find(Of TextBox)(f, "TextBox_User").Text = "demo"
                                  AddinHost.Find(Of TextBox)(f, "TextBox_Pass").Text = "demo"
                                  ' Both save boxes are ticked so the changed password ends up in
                                  ' cClientSettings.Password, which is checked after the login.
                                  AddinHost.Find(Of CheckBox)(f, "CheckBox_LoginSave").Checked = True
                                  AddinHost.Find(Of CheckBox)(f, "CheckBox_PasswordSave").Checked = True
                                  AddinHost.Find(Of Button)(f, "Button_Login").PerformClick()
                              Else
                                  AddinHost.Find(Of TextBox)(f, "TextBox_NewPass").Text = "Secret-12"
                                  AddinHost.Find(Of TextBox)(f, "TextBox_Confirm").Text = "Secret-12"
                                  AddinHost.Find(Of Button)(f, "Button_Ok").PerformClick()
                              End If
                          End Sub
            host.Click("button_Login")
            ' With the password kept, the login dialog keeps the new one.
            Assert.Equal(host.Run(Function() host.App.cSub.PassWordEncryption2(0, "Secret-12")), cClientSettings.Instance.Password)
            host.Run(Sub() host.App.cmdutil.Logout())
            ' Logging in with the new password must succeed, which shows the server kept it.
            Assert.Equal("", host.Login("demo", "Secret-12"))
            host.Run(Sub() host.App.cmdutil.Logout())
            ' An expiry three days ahead falls in the warning week, so the login succeeds and only
            ' warns.
            File.WriteAllText(users, before.Replace(",sales,1,1,", ",sales,1,1," & Date.Today.AddDays(3).ToString("yyyy-MM-dd")))
            host.Messages.Clear()
            Assert.Equal("", host.Login())
            ' Messages was cleared just before, so the warning built from MSG_053, the day count 3
            ' and MSG_054 must be the only message.
            Assert.Equal({"MessageBoxForm: " & host.Run(Function() host.App.cSub.GetDrsumString("MSG_053") & "3" & host.App.cSub.GetDrsumString("MSG_054"))}, host.Messages)
        Finally
            host.Reply = Nothing
            File.WriteAllText(users, before)
            host.Run(Sub()
                         host.App.cSub.PassWord = host.App.cSub.PassWordEncryption2(0, "demo")
                         ' Removes the Expiry entry added above.
                         cClientSettings.Instance.ServerSetting.RemoveAt(cClientSettings.Instance.ServerSetting.Count - 1)
                         cClientSettings.Instance.Password = ""
                         cClientSettings.Instance.PasswordSave = 0
                         cClientSettings.Instance.SysLoginPasswordSave = 0
                     End Sub)
        End Try
    End Sub

    ' Job 5: the Japanese button relabels the strings and the ribbon and keeps the language in the settings.
    <Fact>
    Public Sub LocaleSwitchRelabelsTheRibbon()
        Dim ribbon = host.AddIn.ribbon_Datalizer
        ' The Finally block switches back to English even if a read throws, so later tests that
        ' compare against English strings still see English.
        Dim r = host.Run(Function()
                             Try
                                 ribbon.OnAction(New RibbonControl("button_locale_Japanese"))
                                 Return {host.App.cSub.GetDrsumString("MSG_001"), ribbon.GetLabel(New RibbonControl("button_Login")), CStr(cClientSettings.Instance.GetSysLocaleCnv())}
                             Finally
                                 ribbon.OnAction(New RibbonControl("button_locale_English"))
                             End Try
                         End Function)
        ' Expects the Japanese forms of MSG_001 and the login label, and a locale code of 1041.
        Assert.Equal({"ログアウトしますか？", "ログイン", "1041"}, r)
    End Sub

    ' Job 6: a setting changed in the system settings and applied is kept in the client settings.
    <Fact>
    Public Sub SystemSettingsApplyKeepsTheSetting()
        ' Kept so the Finally block can put the extension back for later tests.
        Dim before = cClientSettings.Instance.SysExtension
        Try
            ' The handler does not check the form type; the final assertion requires
            ' SystemSettingDialog to be the only form shown.
            host.Dialog = Sub(f)
                              AddinHost.Find(Of TextBox)(f, "Whole_TextBox_Extension").Text = "dsq"
                              ' Apply comes before Close, and the value is checked only after the
                              ' click returns.
                              AddinHost.Find(Of Button)(f, "Button_application").PerformClick()
                              AddinHost.Find(Of Button)(f, "Button_Close").PerformClick()
                          End Sub
            host.Click("button_System")
            Assert.Equal("dsq", cClientSettings.Instance.SysExtension)
            Assert.Equal({"SystemSettingDialog"}, host.Messages.Select(Function(m) m.Split(":"c)(0)).ToArray())
        Finally
            cClientSettings.Instance.SysExtension = before
        End Try
    End Sub

    ' Job 7: a newer client announced by the server is offered and, accepted, downloaded under its own name; none announced says the client is up to date.
    <Fact>
    Public Sub UpdateCheckOffersTheNewerVersion()
        Assert.Equal("", host.Login())
        Dim versions = Path.Combine(host.DataDir, "versions.txt")
        ' Where the accepted update is expected: the user's Downloads folder, under the version's
        ' own name plus .msi.
        Dim download = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Downloads", "V2007_3_02_0001.msi")
        Try
            ' Before versions.txt is written here, the check must show only the up-to-date
            ' message.
            host.Click("button_Update")
            Dim upToDate = host.Run(Function() "Datalizer for Excel " & host.App.cSub.GetDrsumString("MSG_112"))
            Assert.Equal({"MessageBoxForm: " & upToDate}, host.Messages)
            ' One tab-separated line announces version V2007_3_02_0001.
            File.WriteAllText(versions, "V2007_3_02_0001" & vbTab & vbTab & vbTab & "false" & vbCrLf)
            host.Messages.Clear()
            host.Click("button_Update")
            Dim offer = host.Run(Function() "'V2007_3_02_0001' " & host.App.cSub.GetDrsumString("MSG_113"))
            Assert.Single(host.Messages)
            ' StartsWith allows the offer message to continue past the MSG_113 text.
            Assert.StartsWith("MessageBoxForm: " & offer, host.Messages(0))
            Directory.CreateDirectory(Path.Combine(host.DataDir, "deploy"))
            ' The package placed in the data folder's deploy directory is what the client must
            ' download, byte for byte.
            File.WriteAllText(Path.Combine(host.DataDir, "deploy", "V2007_3_02_0001.msi"), "package")
            ' Answering Yes accepts the offer, so this third click downloads.
            host.Reply = Function(m) DialogResult.Yes
            host.Click("button_Update")
            Assert.Equal("package", File.ReadAllText(download))
        Finally
            host.Reply = Nothing
            ' Deleting the announcement and the downloaded file lets the next run start with no
            ' update offered.
            File.Delete(versions)
            File.Delete(download)
        End Try
    End Sub

    ' Job 8: the help window shows the server's help page for this client and language.
    <Fact>
    Public Sub HelpShowsTheServersPage()
        Assert.Equal("", host.Login())
        host.Click("button_Help")
        Dim shown = host.Run(Function()
                                 Dim viewer = host.App.HelpViewer
                                 ' The page text is read from the first child control of
                                 ' AxWebBrowser1, and the viewer is closed before the text is
                                 ' returned.
                                 Dim text = viewer.Controls.Find("AxWebBrowser1", True)(0).Controls(0).Text
                                 viewer.Close()
                                 Return text
                             End Function)
        ' The expected text names version 3.01, "exc" and locale en, so it depends on English
        ' having been restored.
        Assert.Contains("Help for version 3.01 (exc, locale en)", shown)
    End Sub

    ' Job 9: the version window names the client's version and the connected server.
    <Fact>
    Public Sub VersionShowsClientAndServer()
        Assert.Equal("", host.Login())
        Dim info As String = Nothing
        ' Records the text of TextBox1 from whichever form the Version button shows.
        host.Dialog = Sub(f) info = AddinHost.Find(Of TextBox)(f, "TextBox1").Text
        host.Click("button_Version")
        Assert.Contains("3.01 (3.01.0004)", info)
        Assert.Contains("Datalizer Server Ver", info)
    End Sub

    ' Job 10: with the server's save and print masks, logging in hides Office's save and print and blocks Ctrl+S and Ctrl+P; logging out, after a run, gives them back.
    <Fact>
    Public Sub OfficeSaveAndPrintAreLockedWhileLoggedIn()
        Dim sysinf = Path.Combine(host.DataDir, "sysinf.txt")
        Dim before = File.ReadAllText(sysinf)
        Dim ribbon = host.AddIn.ribbon_Datalizer
        ' Returns four values: whether FileSave and FilePrintMenu are visible, and whether Ctrl+S
        ' and Ctrl+P are bound in Excel.
        Dim state = Function() host.Run(Function() New Object() {ribbon.GetVisible(New RibbonControl("FileSave")), ribbon.GetVisible(New RibbonControl("FilePrintMenu")),
                                                                  host.Excel.KeyBindings.ContainsKey("^{s}"), host.Excel.KeyBindings.ContainsKey("^{p}")})
        Try
            ' Both masks are appended to the server settings, and the Finally block restores the
            ' original text.
            File.WriteAllText(sysinf, before & "ExcelSaveMask=1" & vbCrLf & "ExcelPrintMask=1" & vbCrLf)
            Dim confirm = host.Run(Function() host.App.cSub.GetDrsumString("MSG_001"))
            host.Reply = Function(m) If(m = confirm, DialogResult.Yes, DialogResult.No)
            ' Logs out first so the next login reads the masks; the Reply above answers the logout
            ' confirmation with Yes.
            If host.Run(Function() host.App.cSub.LoginStatus) = 2 Then host.Click("button_Logout")
            Assert.Equal("", host.Login())
            ' Logged in with both masks: save and print are hidden and both shortcuts are bound.
            Assert.Equal({False, False, True, True}, state())
            ' A definition is created and run before logging out, so the controls must come back
            ' even after a run.
            host.NewDefinition("Region", {1, 1})
            host.Click("button_Excute")
            host.Click("button_Logout")
            Assert.Equal({True, True, False, False}, state())
        Finally
            host.Reply = Nothing
            File.WriteAllText(sysinf, before)
            ' Logs in again with the restored settings, leaving the host logged in for later
            ' tests.
            Assert.Equal("", host.Login())
        End Try
    End Sub

End Class
