Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports ArcMapPlugin
Imports ESRI.ArcGIS.ArcMap
Imports ESRI.ArcGIS.Framework

''' <summary>
''' The jobs of the Settings menu: search preferences, connection settings with the connection
''' check, change of language. Each test puts back the user's settings file and the language.
''' </summary>
Public Class SettingsTests

    ''' <summary>Loads the settings as the extension's Startup does, runs p_Job, then writes the settings file back and loads it again.</summary>
    Private Shared Sub KeepingSettings(ByVal p_Job As Action)
        ' Load runs first so the singleton matches the file whose text is kept for restoring.
        TestEnvironment.Prepare()
        BSettings.GetInstance().Load()
        ' The file's text is kept rather than the in-memory object, so whatever a job saves is
        ' undone by rewriting the file.
        Dim l_Saved As String = File.ReadAllText(TestEnvironment.SettingsFile)
        Try
            p_Job()
        Finally
            File.WriteAllText(TestEnvironment.SettingsFile, l_Saved)
            ' Reloading after the rewrite brings the singleton back in step with the restored file
            ' for the next test.
            BSettings.GetInstance().Load()
        End Try
    End Sub

    ''' <summary>
    ''' A forwarding HTTP proxy on loopback for one request: it keeps the request line and fetches
    ''' the path from the catalogue stand-in of this run.
    ''' </summary>
    Private Shared Function Forward(ByVal p_Port As Integer) As Task(Of String)
        ' The listener starts before the task, so a client that connects right after Forward
        ' returns finds the port open.
        Dim l_Listener As New TcpListener(IPAddress.Loopback, p_Port)
        l_Listener.Start()
        Return Task.Run(Function()
                            Using l_Client As TcpClient = l_Listener.AcceptTcpClient(), l_Stream As NetworkStream = l_Client.GetStream()
                                Dim l_Reader As New StreamReader(l_Stream)
                                ' A proxy request line has the form "GET <absolute URL> HTTP/1.1",
                                ' so element 1 after splitting on spaces is the full target.
                                Dim l_Line As String = l_Reader.ReadLine()
                                ' Header lines are skipped up to the empty line that ends them.
                                While l_Reader.ReadLine() <> "" : End While
                                ' Only the path and query are kept and fetched from the catalogue
                                ' on loopback at this run's port, so the host name in the request
                                ' never needs to resolve.
                                Dim l_Body As Byte() = New WebClient().DownloadData("http://127.0.0.1:" & TestEnvironment.Port & New Uri(l_Line.Split(" "c)(1)).PathAndQuery)
                                ' Content-Length and "Connection: close" let the client read the
                                ' whole body and then finish.
                                Dim l_Head As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Length: " & l_Body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                                l_Stream.Write(l_Head, 0, l_Head.Length)
                                l_Stream.Write(l_Body, 0, l_Body.Length)
                                ' Exactly one client is served, then the port is released.
                                l_Listener.Stop()
                                ' The request line becomes the task result that the test checks.
                                Return l_Line
                            End Using
                        End Function)
    End Function

    <Fact>
    Public Sub SearchPreferencesAreSavedAndUsedByTheNextGo()
        KeepingSettings(
            Sub()
                ' Taken before the dialog opens, so the values asserted below must reach this same
                ' object.
                Dim l_Criterias As IBCriterias = BSearchManager.GetInstance().Criterias
                Dim l_Command As New UAOCmdSearchPreferences()
                l_Command.OnCreate(New MxApplication())
                Dialogs.Answer(AddressOf l_Command.OnClick,
                    Sub(f)
                        Dialogs.Find(Of ComboBox)(f, "DefaultAcquisitionPeriodDays").SelectedItem = "90"
                        Dialogs.Find(Of ComboBox)(f, "MaxCloudCovCB").SelectedItem = "50"
                        ' Index 3 is the entry whose maximum can be typed, as the later Enabled
                        ' check relies on.
                        Dialogs.Find(Of ComboBox)(f, "AngleOfIncidenceComboBox").SelectedIndex = 3
                        ' TypeKeys sends each character of "12.05" through the box's key handling
                        ' instead of setting Text.
                        Dialogs.TypeKeys(Dialogs.Find(Of TextBox)(f, "AngleOfIncidenceToTextBox"), "12.05")
                        Dialogs.Press("Save")(f)
                    End Sub)
                ' Cloud 50 is stored as 0.5. A 90-day period puts the start date 90 days before
                ' today.
                Assert.Equal({0.5, 12.05, 90}, {l_Criterias.MaxCloudCoverage, l_Criterias.MaxIncidence, (Date.Today - l_Criterias.StartDate.Date).TotalDays})
                ' The specified entry, chosen again after another, still lets its maximum be typed.
                Dim l_Typable As Boolean = False
                Dialogs.Answer(AddressOf l_Command.OnClick,
                    Sub(f)
                        ' These changes are followed by Cancel, so the reload below must still
                        ' show 90, 0.5 and 12.05.
                        Dialogs.Find(Of ComboBox)(f, "DefaultAcquisitionPeriodDays").SelectedItem = "7"
                        Dialogs.Find(Of ComboBox)(f, "AngleOfIncidenceComboBox").SelectedIndex = 0
                        Dialogs.Find(Of ComboBox)(f, "AngleOfIncidenceComboBox").SelectedIndex = 3
                        l_Typable = Dialogs.Find(Of TextBox)(f, "AngleOfIncidenceToTextBox").Enabled
                        Dialogs.Press("Cancel")(f)
                    End Sub)
                Assert.True(l_Typable)
                ' Reading the file back shows that the first dialog saved and the cancelled one
                ' did not.
                BSettings.GetInstance().Load()
                With BSettings.GetInstance()
                    Assert.Equal({90, 0.5, 12.05}, {.AoiContraints.DefaultAcquisitionPeriodDays, .AoiContraints.MaxCloudCoverage, .IncidenceAngle.ToDegree})
                End With

                ' Default, then a change saved, then Default again: the defaults stay those of the default settings.
                Dim l_Default As Action(Of Form) = Sub(f)
                                                       Dialogs.Press("Default")(f)
                                                       Dialogs.Press("Save")(f)
                                                   End Sub
                Dialogs.Answer(AddressOf l_Command.OnClick, l_Default)
                Dialogs.Answer(AddressOf l_Command.OnClick,
                    Sub(f)
                        Dialogs.Find(Of ComboBox)(f, "MaxCloudCovCB").SelectedItem = "50"
                        Dialogs.Press("Save")(f)
                    End Sub)
                Dialogs.Answer(AddressOf l_Command.OnClick, l_Default)
                BSettings.GetInstance().Load()
                With BSettings.GetInstance()
                    ' Default settings give 30 days, 0.3 and 31.06 degrees, whatever was saved
                    ' between the two presses.
                    Assert.Equal({30, 0.3, 31.06}, {.AoiContraints.DefaultAcquisitionPeriodDays, .AoiContraints.MaxCloudCoverage, .IncidenceAngle.ToDegree})
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub ConnectionSettingsAreSavedAndTheCheckGoesThroughTheProxy()
        KeepingSettings(
            Sub()
                ' A port free at this moment, for the one-request proxy.
                Dim l_ProxyPort As Integer = TestEnvironment.FreePort()
                Dim l_Proxy As Task(Of String) = Forward(l_ProxyPort)
                ' A loopback address never goes through a proxy, so the catalogue is named here by a host name that only the proxy knows.
                BSettings.GetInstance().DaliBaseUrl = "http://catalogue.test:" & TestEnvironment.Port & "/dali/"
                Dim l_Command As New UAOCmdConnectionSettings()
                l_Command.OnCreate(New MxApplication())
                Dim l_Dialogs As Dialogs = Dialogs.Answer(AddressOf l_Command.OnClick,
                    Sub(f)
                        Dialogs.Find(Of CheckBox)(f, "UseProxyCkBox").Checked = True
                        Dialogs.Find(Of TextBox)(f, "ServerTxtBox").Text = "127.0.0.1"
                        Dialogs.Find(Of TextBox)(f, "PortTextBox").Text = l_ProxyPort.ToString()
                        Dialogs.Find(Of CheckBox)(f, "UseProxyAuthentificationChkBox").Checked = True
                        Dialogs.Find(Of TextBox)(f, "UserTxtBox").Text = "jane"
                        Dialogs.Find(Of TextBox)(f, "PasswordTxtBox").Text = "sécret"
                        ' Ignored addresses are entered as a regular expression, with the dot
                        ' escaped.
                        Dialogs.Find(Of TextBox)(f, "IgnoredAddressesTxtBox").Text = "intranet\.example"
                        Dialogs.Find(Of TextBox)(f, "CCOUserTxtBox").Text = "cco"
                        Dialogs.Find(Of TextBox)(f, "CCOPasswordTxtBox").Text = "pass"
                        ' Clicked once this answer has returned, so that the message boxes it opens are answered too.
                        f.BeginInvoke(Dialogs.Press("Check connection"), f)
                    End Sub,
                    Dialogs.Press("OK"),
                    Sub(f)
                        Dialogs.Press("OK")(f)
                        Dialogs.Press("Save")(Application.OpenForms.OfType(Of ConnectionSettings).First())
                    End Sub)
                ' The last message is the localised success text of the connection check.
                Assert.Equal(BLanguageManager.GetInstance().GetValue("ConnectionSettingsCheckConnectionOK"), l_Dialogs.Messages.Last())
                ' The proxy received the catalogue's host name as an absolute URL, so the check
                ' went through the configured proxy.
                Assert.StartsWith("GET http://catalogue.test:" & TestEnvironment.Port & "/dali/search?", l_Proxy.Result)

                Dim l_Text As String = File.ReadAllText(TestEnvironment.SettingsFile)
                ' The proxy password is written as Base64 of its UTF-8 bytes, so the é survives.
                ' The CCO password is checked in its attribute form.
                Assert.Contains("<Password>" & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("sécret")) & "</Password>", l_Text)
                Assert.Contains("Password=""cGFzcw==""", l_Text)
                BSettings.GetInstance().Load()
                With BSettings.GetInstance().ProxyServer
                    Assert.Equal("True|http://127.0.0.1|" & l_ProxyPort & "|True|jane|sécret|intranet\.example|cco|pass",
                                 String.Join("|", New Object() {.UseProxy, .ProxyServerURL, .ProxyPort, .UseProxyAuthentication, .ProxyUser, .ProxyPassword,
                                 .ProxyIgnoredAddresses, BSettings.GetInstance().CCOParameters.LoginUser, BSettings.GetInstance().CCOParameters.LoginPassword}))
                End With
            End Sub)
    End Sub

    <Fact>
    Public Sub ChangingTheLanguageSwitchesTheToolbarAndOpenFormsAndIsSaved()
        KeepingSettings(
            Sub()
                BAppInfosManager.GetInstance().Load()
                Dim l_Application As New MxApplication()
                ' The toolbar is registered under its class name among the document's command
                ' bars. The language command resets it there.
                Dim l_Bar As New CommandItem With {.Name = "ArcMapPlugin.UAOToolBar"}
                CType(l_Application.Document.CommandBars, CommandBars).Items.Add(l_Bar)
                Dim l_Definition As New UAOToolBar()
                ' As the host does: a reset bar is drawn again from its definition.
                AddHandler l_Bar.ResetRequested, Sub() l_Bar.Caption = l_Definition.Caption
                Dim l_Command As New UAOCmdLanguage()
                l_Command.OnCreate(l_Application)
                Dim l_Open As New ConnectionSettings()
                Dim l_Offered As String() = Nothing
                ' A form that is already open before the change, to show that open forms are
                ' relabelled as well.
                l_Open.Show()
                Try
                    Dialogs.Answer(AddressOf l_Command.OnClick,
                        Sub(f)
                            Dim l_Languages As ComboBox = Dialogs.Find(Of ComboBox)(f, "languageCB")
                            ' Sorted so the check does not depend on the order of the combo box.
                            l_Offered = l_Languages.Items.Cast(Of String).OrderBy(Function(l) l).ToArray()
                            l_Languages.SelectedItem = "FR"
                            Dialogs.Press("OK")(f)
                        End Sub)
                    Assert.Equal({"EN", "FR"}, l_Offered)
                    ' The bar caption arrives through the reset handler, the command caption from
                    ' the command, and the open form's title is changed in place.
                    Assert.Equal({"Recherche d'images", "Langue", "Paramètres de connexion"}, {l_Bar.Caption, l_Command.Caption, l_Open.Text})
                    Assert.Empty(l_Bar.Items)
                    BSettings.GetInstance().Load()
                    Assert.Equal("FR", BSettings.GetInstance().Language)
                Finally
                    ' English is restored and the form closed even if an assertion fails, so later
                    ' tests see English texts.
                    BLanguageManager.GetInstance().SetLanguage("EN")
                    l_Open.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub TheUseOfTheCCOCatalogueIsSaved()
        KeepingSettings(
            Sub()
                ' Save and then Load take the flag through the file. KeepingSettings puts the file
                ' back afterwards.
                BSettings.GetInstance().UseCCO = False
                BSettings.GetInstance().Save()
                BSettings.GetInstance().Load()
                Assert.False(BSettings.GetInstance().UseCCO)
            End Sub)
    End Sub

    ''' <summary>
    ''' A user without a settings file of his own, and default settings that fail their check (no
    ''' app-info URL): the settings load, and the default settings file stays.
    ''' </summary>
    <Fact>
    Public Sub DefaultSettingsThatFailTheirCheckStay()
        KeepingSettings(
            Sub()
                Dim l_Default As String = Path.Combine(TestEnvironment.PluginFolder, "Ressources", "settings.xml")
                Dim l_Text As String = File.ReadAllText(l_Default)
                ' Only the Url attribute of AppInfos is emptied. The rest of the file stays as it
                ' is.
                Dim l_Failing As String = Text.RegularExpressions.Regex.Replace(l_Text, "<AppInfos Url=""[^""]*""", "<AppInfos Url=""""")
                File.WriteAllText(l_Default, l_Failing)
                ' With the user's file gone, Load has only the default file to read.
                File.Delete(TestEnvironment.SettingsFile)
                Try
                    ' "Call New …" invokes Load on a fresh instance without a variable to hold it.
                    Call New DSettings().Load()
                    ' The default file must come out of the failed check unchanged.
                    Assert.Equal(l_Failing, File.ReadAllText(l_Default))
                Finally
                    ' Restored in Finally so the plugin folder keeps its original default
                    ' settings.
                    File.WriteAllText(l_Default, l_Text)
                End Try
            End Sub)
    End Sub

    ''' <summary>A port out of range is refused by its box; a check against a stopped server shows the error.</summary>
    <Fact>
    Public Sub ConnectionSettingsRefuseABadPortAndReportAStoppedServer()
        KeepingSettings(
            Sub()
                ' A port free at this moment with nothing listening on it, so the check's
                ' connection fails.
                Dim l_Stopped As Integer = TestEnvironment.FreePort()
                BSettings.GetInstance().DaliBaseUrl = "http://127.0.0.1:" & l_Stopped & "/dali/"
                Dim l_Error As String = Nothing, l_PortShown As String = Nothing
                Dim l_Command As New UAOCmdConnectionSettings()
                l_Command.OnCreate(New MxApplication())
                Dialogs.Answer(AddressOf l_Command.OnClick,
                    Sub(f)
                        Dim l_Port As TextBox = Dialogs.Find(Of TextBox)(f, "PortTextBox")
                        ' Each value is tried in turn. 3128 is accepted. 70000 is above 65535,
                        ' "80a" is not a number and 12345678901 does not fit an integer, so each
                        ' is refused and 3128 stays.
                        For Each l_Text As String In {"3128", "70000", "80a", "12345678901"}
                            l_Port.Text = l_Text
                        Next
                        l_PortShown = l_Port.Text
                        f.BeginInvoke(Dialogs.Press("Check connection"), f)
                    End Sub,
                    Dialogs.Press("OK"),
                    Sub(f)
                        ' This form is the error box, whose text is in MsgTextBox. The settings
                        ' form is then found among the open forms and cancelled.
                        l_Error = Dialogs.Find(Of TextBox)(f, "MsgTextBox").Text
                        Dialogs.Press("OK")(f)
                        Dialogs.Press("Cancel")(Application.OpenForms.OfType(Of ConnectionSettings).First())
                    End Sub)
                Assert.Equal("3128", l_PortShown)
                Assert.StartsWith(BLanguageManager.GetInstance().GetValue("ConnectionSettingsCheckConnectionErr"), l_Error)
                BSettings.GetInstance().Load()
                Assert.Equal(3128, BSettings.GetInstance().ProxyServer.ProxyPort)
            End Sub)
    End Sub

End Class
