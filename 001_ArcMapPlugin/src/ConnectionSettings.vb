' Lets the user view and edit the proxy and CCO login settings held by the BSettings singleton,
' and test them. Each public property reads or writes a form control directly, so the controls are
' the only copy of the values while the form is open. Init copies the settings into the
' properties, and saveFormParameters copies them back and calls Save. The connection check saves
' first, so the check runs against the values currently typed in. ReLoadLanguage fills every
' caption from BLanguageManager.
Imports System.Collections.Generic
Public Class ConnectionSettings
  Inherits AbstractLanguageForm

  Public Overrides Sub Init()
    UseProxy = BSettings.GetInstance.ProxyServer.UseProxy
    ProxyServerURL = BSettings.GetInstance.ProxyServer.ProxyServerURL
    ' A stored port of zero or less becomes -1, which the ProxyServerPort setter shows as an empty
    ' box. For example, a stored 0 gives an empty box, the getter then returns -1, and
    ' saveFormParameters skips the port, so the stored 0 stays unchanged.
    If BSettings.GetInstance.ProxyServer.ProxyPort > 0 Then
      ProxyServerPort = BSettings.GetInstance.ProxyServer.ProxyPort
    Else
      ProxyServerPort = -1
    End If

    UseProxyAuthentification = BSettings.GetInstance.ProxyServer.UseProxyAuthentication
    ProxyUser = BSettings.GetInstance.ProxyServer.ProxyUser
    ProxyPassword = BSettings.GetInstance.ProxyServer.ProxyPassword

    IgnoredAddresses = BSettings.GetInstance.ProxyServer.ProxyIgnoredAddresses

    CCOUser = BSettings.GetInstance.CCOParameters.LoginUser
    CCOPassword = BSettings.GetInstance.CCOParameters.LoginPassword

    ' The CheckedChanged handlers keep the enabled state in step with the check boxes afterwards.
    ' Setting it here as well covers the case where assigning the same Checked value raises no
    ' CheckedChanged event.
    Me.ProxySettingsGroup.Enabled = UseProxy
    Me.ProxySettingsAuthGroup.Enabled = UseProxyAuthentification
    ' Without CCO, the second tab page (index 1) is removed. The Count check keeps a call from
    ' indexing a page that is not there when only one page is left.
    If BSettings.GetInstance.UseCCO = False AndAlso Me.ConnectionSettingsTabControl.TabPages.Count > 1 Then
      Me.ConnectionSettingsTabControl.TabPages.Remove(Me.ConnectionSettingsTabControl.TabPages(1))
    End If
  End Sub

  Public Overrides Sub ReLoadLanguage()
    Me.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsFormTitle")

    Me.UseProxyCkBox.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsUseProxyCkBox")

    Me.ProxySettingsGroup.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsProxySettingsGroupTitle")
    Me.ProxySettingsServerUrlLabel.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsProxySettingsServerUrlLabel")
    Me.ProxySettingsPortLabel.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsProxySettingsPortLabel")
    Me.IgnoredAddressesLabel.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsProxySettingsIgnoredAddressesLabel")

    Me.UseProxyAuthentificationChkBox.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsUseProxyAuthentificationChkBox")

    Me.ProxySettingsAuthGroup.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsProxySettingsAuthGroup")

    Me.ProxySettingsAuthUserLabel.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsProxySettingsAuthUserLabel")
    Me.ProxySettingsAuthPasswordLabel.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsProxySettingsAuthPasswordLabel")

    Me.AuthenticationCCOGroup.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsProxySettingsGroupTitle")
    Me.CCOSettingsAuthUserLabel.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsProxySettingsAuthUserLabel")
    Me.CCOSettingsAuthPasswordLabel.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsProxySettingsAuthPasswordLabel")

    Me.ButtonCheckConnection.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsFormCheckConnexionTitle")


    Me.CCOConnectionSettingsLabel.Text = BLanguageManager.GetInstance.GetValue("ConnectionSettingsCCOServerAuthentication")
  End Sub

#Region "Properties"
  Public Property UseProxy() As Boolean
    Get
      Return Me.UseProxyCkBox.Checked
    End Get
    Set(ByVal value As Boolean)
      Me.UseProxyCkBox.Checked = value
    End Set
  End Property
  Public Property UseProxyAuthentification() As Boolean
    Get
      Return Me.UseProxyAuthentificationChkBox.Checked
    End Get
    Set(ByVal value As Boolean)
      Me.UseProxyAuthentificationChkBox.Checked = value
    End Set
  End Property

  Public Property ProxyUser() As String
    Get
      Return Me.UserTxtBox.Text
    End Get
    Set(ByVal value As String)
      Me.UserTxtBox.Text = value
    End Set
  End Property
  Public Property ProxyPassword() As String
    Get
      Return Me.PasswordTxtBox.Text
    End Get
    Set(ByVal value As String)
      Me.PasswordTxtBox.Text = value
    End Set
  End Property

  Public Property IgnoredAddresses() As String
    Get
      Return Me.IgnoredAddressesTxtBox.Text
    End Get
    Set(ByVal value As String)
      Me.IgnoredAddressesTxtBox.Text = value
    End Set
  End Property

  Public Property ProxyServerURL() As String
    Get
      Return Me.ServerTxtBox.Text
    End Get
    Set(ByVal value As String)
      Me.ServerTxtBox.Text = value
    End Set
  End Property
  ''' <summary>
  ''' An empty box maps to -1 and back, so -1 means "no port" in both directions. Non-empty text
  ''' goes through CInt, which raises an exception if the text is not a number.
  ''' </summary>
  Public Property ProxyServerPort() As Integer
    Get
      If Me.PortTextBox.Text.Length > 0 Then
        Return CInt(Me.PortTextBox.Text)
      Else
        Return -1
      End If
    End Get
    Set(ByVal value As Integer)
      If value < 0 Then
        Me.PortTextBox.Text = ""
      Else
        Me.PortTextBox.Text = CStr(value)
      End If
    End Set
  End Property

  Public Property CCOUser() As String
    Get
      Return Me.CCOUserTxtBox.Text
    End Get
    Set(ByVal value As String)
      Me.CCOUserTxtBox.Text = value
    End Set
  End Property
  Public Property CCOPassword() As String
    Get
      Return Me.CCOPasswordTxtBox.Text
    End Get
    Set(ByVal value As String)
      Me.CCOPasswordTxtBox.Text = value
    End Set
  End Property

#End Region

  Private Sub UseProxyCkBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseProxyCkBox.CheckedChanged
    Me.ProxySettingsGroup.Enabled = Me.UseProxyCkBox.Checked
  End Sub

  Private Sub UseProxyAuthentificationChkBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseProxyAuthentificationChkBox.CheckedChanged
    Me.ProxySettingsAuthGroup.Enabled = Me.UseProxyAuthentificationChkBox.Checked
  End Sub

  ''' <summary>
  ''' The settings are written before the thread starts because CheckConnections reads them from
  ''' BSettings, not from this form. The first message box is modal, so the check only begins after
  ''' the user closes it.
  ''' </summary>
  Private Sub ButtonCheckConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCheckConnection.Click
    MsgBox(BLanguageManager.GetInstance.GetValue("ConnectionSettingsCheckConnectionTakeAMoment"), MsgBoxStyle.OkOnly)
    saveFormParameters()
    Dim T As New Threading.Thread(AddressOf checkConnection)
    T.Name = "Check Connection"
    T.Start()
  End Sub

  ''' <summary>
  ''' Runs on the "Check Connection" thread. Any exception from CheckConnections is shown in an
  ''' ExceptionForm, with the localized error prefix joined to the exception message.
  ''' </summary>
  Private Sub checkConnection()
    Try
      BSearchManager.GetInstance().CheckConnections()
      MsgBox(BLanguageManager.GetInstance.GetValue("ConnectionSettingsCheckConnectionOK"), MsgBoxStyle.OkOnly)
    Catch ex As Exception
      Dim errForm As New ExceptionForm
      errForm.SetException(BLanguageManager.GetInstance.GetValue("ConnectionSettingsCheckConnectionErr") & ex.Message, ex)
      errForm.ShowDialog()
    End Try
  End Sub

  Public Sub saveFormParameters()
    BSettings.GetInstance.ProxyServer.UseProxy = Me.UseProxy

    Dim serverUrl As String = Me.ProxyServerURL
    If serverUrl IsNot Nothing AndAlso serverUrl.Trim.Length > 0 AndAlso Not serverUrl.ToLower.StartsWith("http") Then
      serverUrl = "http://" & serverUrl
      Me.ProxyServerURL = serverUrl
    End If
    BSettings.GetInstance.ProxyServer.ProxyServerURL = serverUrl

    ' Only a positive port is written. An empty box (-1) or zero leaves the stored port as it was.
    If Me.ProxyServerPort > 0 Then
      BSettings.GetInstance.ProxyServer.ProxyPort = Me.ProxyServerPort
    End If

    BSettings.GetInstance.ProxyServer.UseProxyAuthentication = Me.UseProxyAuthentification
    BSettings.GetInstance.ProxyServer.ProxyUser = Me.ProxyUser
    BSettings.GetInstance.ProxyServer.ProxyPassword = Me.ProxyPassword

    BSettings.GetInstance.ProxyServer.ProxyIgnoredAddresses = Me.IgnoredAddresses

    BSettings.GetInstance.CCOParameters.LoginPassword = Me.CCOPassword
    BSettings.GetInstance.CCOParameters.LoginUser = Me.CCOUser

    BSettings.GetInstance.Save()
  End Sub

  ''' <summary>
  ''' This handler only sets DialogResult, which closes a modal dialog. It does not call
  ''' saveFormParameters, so it writes nothing to BSettings.
  ''' </summary>
  Private Sub SaveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBtn.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
  End Sub
End Class
