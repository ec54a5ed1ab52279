<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectionSettings
    Inherits ArcMapPlugin.AbstractLanguageForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConnectionSettings))
        Me.SaveBtn = New System.Windows.Forms.Button
        Me.CancelBtn = New System.Windows.Forms.Button
        Me.ButtonCheckConnection = New System.Windows.Forms.Button
        Me.ConnectionSettingsTabControl = New System.Windows.Forms.TabControl
        Me.ProxyTabPage = New System.Windows.Forms.TabPage
        Me.UseProxyCkBox = New System.Windows.Forms.CheckBox
        Me.ProxySettingsGroup = New System.Windows.Forms.GroupBox
        Me.PortTextBox = New PortTextBox
        Me.UseProxyAuthentificationChkBox = New System.Windows.Forms.CheckBox
        Me.ServerTxtBox = New System.Windows.Forms.TextBox
        Me.ProxySettingsAuthGroup = New System.Windows.Forms.GroupBox
        Me.IgnoredAddressesTxtBox = New System.Windows.Forms.TextBox
        Me.IgnoredAddressesLabel = New System.Windows.Forms.Label
        Me.PasswordTxtBox = New System.Windows.Forms.TextBox
        Me.UserTxtBox = New System.Windows.Forms.TextBox
        Me.ProxySettingsAuthPasswordLabel = New System.Windows.Forms.Label
        Me.ProxySettingsAuthUserLabel = New System.Windows.Forms.Label
        Me.ProxySettingsPortLabel = New System.Windows.Forms.Label
        Me.ProxySettingsServerUrlLabel = New System.Windows.Forms.Label
        Me.CCOTabPage = New System.Windows.Forms.TabPage
        Me.AuthenticationCCOGroup = New System.Windows.Forms.GroupBox
        Me.CCOPasswordTxtBox = New System.Windows.Forms.TextBox
        Me.CCOUserTxtBox = New System.Windows.Forms.TextBox
        Me.CCOSettingsAuthPasswordLabel = New System.Windows.Forms.Label
        Me.CCOSettingsAuthUserLabel = New System.Windows.Forms.Label
        Me.CCOConnectionSettingsLabel = New System.Windows.Forms.Label
        Me.ConnectionSettingsTabControl.SuspendLayout()
        Me.ProxyTabPage.SuspendLayout()
        Me.ProxySettingsGroup.SuspendLayout()
        Me.ProxySettingsAuthGroup.SuspendLayout()
        Me.CCOTabPage.SuspendLayout()
        Me.AuthenticationCCOGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'SaveBtn
        '
        Me.SaveBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SaveBtn.Location = New System.Drawing.Point(316, 344)
        Me.SaveBtn.Name = "SaveBtn"
        Me.SaveBtn.Size = New System.Drawing.Size(76, 21)
        Me.SaveBtn.TabIndex = 12
        Me.SaveBtn.Text = "Save"
        Me.SaveBtn.UseVisualStyleBackColor = True
        '
        'CancelBtn
        '
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.Location = New System.Drawing.Point(398, 344)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(76, 21)
        Me.CancelBtn.TabIndex = 11
        Me.CancelBtn.Text = "Cancel"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'ButtonCheckConnection
        '
        Me.ButtonCheckConnection.Location = New System.Drawing.Point(12, 344)
        Me.ButtonCheckConnection.Name = "ButtonCheckConnection"
        Me.ButtonCheckConnection.Size = New System.Drawing.Size(128, 20)
        Me.ButtonCheckConnection.TabIndex = 14
        Me.ButtonCheckConnection.Text = "Check connection"
        Me.ButtonCheckConnection.UseVisualStyleBackColor = True
        '
        'ConnectionSettingsTabControl
        '
        Me.ConnectionSettingsTabControl.Controls.Add(Me.ProxyTabPage)
        Me.ConnectionSettingsTabControl.Controls.Add(Me.CCOTabPage)
        Me.ConnectionSettingsTabControl.Location = New System.Drawing.Point(0, 3)
        Me.ConnectionSettingsTabControl.Name = "ConnectionSettingsTabControl"
        Me.ConnectionSettingsTabControl.SelectedIndex = 0
        Me.ConnectionSettingsTabControl.Size = New System.Drawing.Size(474, 318)
        Me.ConnectionSettingsTabControl.TabIndex = 15
        '
        'ProxyTabPage
        '
        Me.ProxyTabPage.Controls.Add(Me.UseProxyCkBox)
        Me.ProxyTabPage.Controls.Add(Me.ProxySettingsGroup)
        Me.ProxyTabPage.Location = New System.Drawing.Point(4, 22)
        Me.ProxyTabPage.Name = "ProxyTabPage"
        Me.ProxyTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.ProxyTabPage.Size = New System.Drawing.Size(466, 292)
        Me.ProxyTabPage.TabIndex = 0
        Me.ProxyTabPage.Text = "Proxy"
        Me.ProxyTabPage.UseVisualStyleBackColor = True
        '
        'UseProxyCkBox
        '
        Me.UseProxyCkBox.AutoSize = True
        Me.UseProxyCkBox.Location = New System.Drawing.Point(6, 3)
        Me.UseProxyCkBox.Name = "UseProxyCkBox"
        Me.UseProxyCkBox.Size = New System.Drawing.Size(237, 17)
        Me.UseProxyCkBox.TabIndex = 4
        Me.UseProxyCkBox.Text = "Use a proxy server to connect to the Internet"
        Me.UseProxyCkBox.UseVisualStyleBackColor = True
        '
        'ProxySettingsGroup
        '
        Me.ProxySettingsGroup.Controls.Add(Me.PortTextBox)
        Me.ProxySettingsGroup.Controls.Add(Me.UseProxyAuthentificationChkBox)
        Me.ProxySettingsGroup.Controls.Add(Me.ServerTxtBox)
        Me.ProxySettingsGroup.Controls.Add(Me.ProxySettingsAuthGroup)
        Me.ProxySettingsGroup.Controls.Add(Me.ProxySettingsPortLabel)
        Me.ProxySettingsGroup.Controls.Add(Me.ProxySettingsServerUrlLabel)
        Me.ProxySettingsGroup.Location = New System.Drawing.Point(6, 22)
        Me.ProxySettingsGroup.Name = "ProxySettingsGroup"
        Me.ProxySettingsGroup.Size = New System.Drawing.Size(454, 255)
        Me.ProxySettingsGroup.TabIndex = 3
        Me.ProxySettingsGroup.TabStop = False
        Me.ProxySettingsGroup.Text = "Proxy settings"
        '
        'PortTextBox
        '
        Me.PortTextBox.Location = New System.Drawing.Point(95, 51)
        Me.PortTextBox.Name = "PortTextBox"
        Me.PortTextBox.Size = New System.Drawing.Size(54, 20)
        Me.PortTextBox.TabIndex = 5
        Me.PortTextBox.Text = "8080"
        '
        'UseProxyAuthentificationChkBox
        '
        Me.UseProxyAuthentificationChkBox.AutoSize = True
        Me.UseProxyAuthentificationChkBox.Location = New System.Drawing.Point(8, 93)
        Me.UseProxyAuthentificationChkBox.Name = "UseProxyAuthentificationChkBox"
        Me.UseProxyAuthentificationChkBox.Size = New System.Drawing.Size(135, 17)
        Me.UseProxyAuthentificationChkBox.TabIndex = 2
        Me.UseProxyAuthentificationChkBox.Text = "Authentication required"
        Me.UseProxyAuthentificationChkBox.UseVisualStyleBackColor = True
        '
        'ServerTxtBox
        '
        Me.ServerTxtBox.Location = New System.Drawing.Point(95, 22)
        Me.ServerTxtBox.Name = "ServerTxtBox"
        Me.ServerTxtBox.Size = New System.Drawing.Size(335, 20)
        Me.ServerTxtBox.TabIndex = 3
        Me.ServerTxtBox.Text = "http://"
        '
        'ProxySettingsAuthGroup
        '
        Me.ProxySettingsAuthGroup.Controls.Add(Me.IgnoredAddressesTxtBox)
        Me.ProxySettingsAuthGroup.Controls.Add(Me.IgnoredAddressesLabel)
        Me.ProxySettingsAuthGroup.Controls.Add(Me.PasswordTxtBox)
        Me.ProxySettingsAuthGroup.Controls.Add(Me.UserTxtBox)
        Me.ProxySettingsAuthGroup.Controls.Add(Me.ProxySettingsAuthPasswordLabel)
        Me.ProxySettingsAuthGroup.Controls.Add(Me.ProxySettingsAuthUserLabel)
        Me.ProxySettingsAuthGroup.Location = New System.Drawing.Point(10, 116)
        Me.ProxySettingsAuthGroup.Name = "ProxySettingsAuthGroup"
        Me.ProxySettingsAuthGroup.Size = New System.Drawing.Size(438, 133)
        Me.ProxySettingsAuthGroup.TabIndex = 2
        Me.ProxySettingsAuthGroup.TabStop = False
        Me.ProxySettingsAuthGroup.Text = "Authentication"
        '
        'IgnoredAddressesTxtBox
        '
        Me.IgnoredAddressesTxtBox.Location = New System.Drawing.Point(22, 103)
        Me.IgnoredAddressesTxtBox.Name = "IgnoredAddressesTxtBox"
        Me.IgnoredAddressesTxtBox.Size = New System.Drawing.Size(398, 20)
        Me.IgnoredAddressesTxtBox.TabIndex = 8
        '
        'IgnoredAddressesLabel
        '
        Me.IgnoredAddressesLabel.AutoSize = True
        Me.IgnoredAddressesLabel.Location = New System.Drawing.Point(19, 82)
        Me.IgnoredAddressesLabel.Name = "IgnoredAddressesLabel"
        Me.IgnoredAddressesLabel.Size = New System.Drawing.Size(101, 13)
        Me.IgnoredAddressesLabel.TabIndex = 7
        Me.IgnoredAddressesLabel.Text = "#Ignored addresses"
        '
        'PasswordTxtBox
        '
        Me.PasswordTxtBox.Location = New System.Drawing.Point(95, 51)
        Me.PasswordTxtBox.Name = "PasswordTxtBox"
        Me.PasswordTxtBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTxtBox.Size = New System.Drawing.Size(248, 20)
        Me.PasswordTxtBox.TabIndex = 6
        '
        'UserTxtBox
        '
        Me.UserTxtBox.Location = New System.Drawing.Point(95, 24)
        Me.UserTxtBox.Name = "UserTxtBox"
        Me.UserTxtBox.Size = New System.Drawing.Size(248, 20)
        Me.UserTxtBox.TabIndex = 5
        '
        'ProxySettingsAuthPasswordLabel
        '
        Me.ProxySettingsAuthPasswordLabel.AutoSize = True
        Me.ProxySettingsAuthPasswordLabel.Location = New System.Drawing.Point(19, 54)
        Me.ProxySettingsAuthPasswordLabel.Name = "ProxySettingsAuthPasswordLabel"
        Me.ProxySettingsAuthPasswordLabel.Size = New System.Drawing.Size(53, 13)
        Me.ProxySettingsAuthPasswordLabel.TabIndex = 3
        Me.ProxySettingsAuthPasswordLabel.Text = "Password"
        '
        'ProxySettingsAuthUserLabel
        '
        Me.ProxySettingsAuthUserLabel.AutoSize = True
        Me.ProxySettingsAuthUserLabel.Location = New System.Drawing.Point(19, 27)
        Me.ProxySettingsAuthUserLabel.Name = "ProxySettingsAuthUserLabel"
        Me.ProxySettingsAuthUserLabel.Size = New System.Drawing.Size(29, 13)
        Me.ProxySettingsAuthUserLabel.TabIndex = 2
        Me.ProxySettingsAuthUserLabel.Text = "User"
        '
        'ProxySettingsPortLabel
        '
        Me.ProxySettingsPortLabel.AutoSize = True
        Me.ProxySettingsPortLabel.Location = New System.Drawing.Point(7, 51)
        Me.ProxySettingsPortLabel.Name = "ProxySettingsPortLabel"
        Me.ProxySettingsPortLabel.Size = New System.Drawing.Size(26, 13)
        Me.ProxySettingsPortLabel.TabIndex = 1
        Me.ProxySettingsPortLabel.Text = "Port"
        '
        'ProxySettingsServerUrlLabel
        '
        Me.ProxySettingsServerUrlLabel.AutoSize = True
        Me.ProxySettingsServerUrlLabel.Location = New System.Drawing.Point(5, 25)
        Me.ProxySettingsServerUrlLabel.Name = "ProxySettingsServerUrlLabel"
        Me.ProxySettingsServerUrlLabel.Size = New System.Drawing.Size(70, 13)
        Me.ProxySettingsServerUrlLabel.TabIndex = 0
        Me.ProxySettingsServerUrlLabel.Text = "Server HTTP"
        '
        'CCOTabPage
        '
        Me.CCOTabPage.Controls.Add(Me.CCOConnectionSettingsLabel)
        Me.CCOTabPage.Controls.Add(Me.AuthenticationCCOGroup)
        Me.CCOTabPage.Location = New System.Drawing.Point(4, 22)
        Me.CCOTabPage.Name = "CCOTabPage"
        Me.CCOTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.CCOTabPage.Size = New System.Drawing.Size(466, 292)
        Me.CCOTabPage.TabIndex = 1
        Me.CCOTabPage.Text = "CCO"
        Me.CCOTabPage.UseVisualStyleBackColor = True
        '
        'AuthenticationCCOGroup
        '
        Me.AuthenticationCCOGroup.Controls.Add(Me.CCOPasswordTxtBox)
        Me.AuthenticationCCOGroup.Controls.Add(Me.CCOUserTxtBox)
        Me.AuthenticationCCOGroup.Controls.Add(Me.CCOSettingsAuthPasswordLabel)
        Me.AuthenticationCCOGroup.Controls.Add(Me.CCOSettingsAuthUserLabel)
        Me.AuthenticationCCOGroup.Location = New System.Drawing.Point(14, 80)
        Me.AuthenticationCCOGroup.Name = "AuthenticationCCOGroup"
        Me.AuthenticationCCOGroup.Size = New System.Drawing.Size(438, 85)
        Me.AuthenticationCCOGroup.TabIndex = 3
        Me.AuthenticationCCOGroup.TabStop = False
        Me.AuthenticationCCOGroup.Text = "Authentication"
        '
        'CCOPasswordTxtBox
        '
        Me.CCOPasswordTxtBox.Location = New System.Drawing.Point(95, 51)
        Me.CCOPasswordTxtBox.Name = "CCOPasswordTxtBox"
        Me.CCOPasswordTxtBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.CCOPasswordTxtBox.Size = New System.Drawing.Size(248, 20)
        Me.CCOPasswordTxtBox.TabIndex = 6
        '
        'CCOUserTxtBox
        '
        Me.CCOUserTxtBox.Location = New System.Drawing.Point(95, 24)
        Me.CCOUserTxtBox.Name = "CCOUserTxtBox"
        Me.CCOUserTxtBox.Size = New System.Drawing.Size(248, 20)
        Me.CCOUserTxtBox.TabIndex = 5
        '
        'CCOSettingsAuthPasswordLabel
        '
        Me.CCOSettingsAuthPasswordLabel.AutoSize = True
        Me.CCOSettingsAuthPasswordLabel.Location = New System.Drawing.Point(19, 54)
        Me.CCOSettingsAuthPasswordLabel.Name = "CCOSettingsAuthPasswordLabel"
        Me.CCOSettingsAuthPasswordLabel.Size = New System.Drawing.Size(53, 13)
        Me.CCOSettingsAuthPasswordLabel.TabIndex = 3
        Me.CCOSettingsAuthPasswordLabel.Text = "Password"
        '
        'CCOSettingsAuthUserLabel
        '
        Me.CCOSettingsAuthUserLabel.AutoSize = True
        Me.CCOSettingsAuthUserLabel.Location = New System.Drawing.Point(19, 27)
        Me.CCOSettingsAuthUserLabel.Name = "CCOSettingsAuthUserLabel"
        Me.CCOSettingsAuthUserLabel.Size = New System.Drawing.Size(29, 13)
        Me.CCOSettingsAuthUserLabel.TabIndex = 2
        Me.CCOSettingsAuthUserLabel.Text = "User"
        '
        'CCOConnectionSettingsLabel
        '
        Me.CCOConnectionSettingsLabel.AutoSize = True
        Me.CCOConnectionSettingsLabel.Location = New System.Drawing.Point(14, 39)
        Me.CCOConnectionSettingsLabel.Name = "CCOConnectionSettingsLabel"
        Me.CCOConnectionSettingsLabel.Size = New System.Drawing.Size(107, 13)
        Me.CCOConnectionSettingsLabel.TabIndex = 4
        Me.CCOConnectionSettingsLabel.Text = "#Connection settings"
        '
        'ConnectionSettings
        '
        Me.AcceptButton = Me.SaveBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelBtn
        Me.ClientSize = New System.Drawing.Size(481, 380)
        Me.Controls.Add(Me.ConnectionSettingsTabControl)
        Me.Controls.Add(Me.ButtonCheckConnection)
        Me.Controls.Add(Me.SaveBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(497, 418)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(497, 418)
        Me.Name = "ConnectionSettings"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Connection settings"
        Me.ConnectionSettingsTabControl.ResumeLayout(False)
        Me.ProxyTabPage.ResumeLayout(False)
        Me.ProxyTabPage.PerformLayout()
        Me.ProxySettingsGroup.ResumeLayout(False)
        Me.ProxySettingsGroup.PerformLayout()
        Me.ProxySettingsAuthGroup.ResumeLayout(False)
        Me.ProxySettingsAuthGroup.PerformLayout()
        Me.CCOTabPage.ResumeLayout(False)
        Me.CCOTabPage.PerformLayout()
        Me.AuthenticationCCOGroup.ResumeLayout(False)
        Me.AuthenticationCCOGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
  Friend WithEvents SaveBtn As System.Windows.Forms.Button
  Friend WithEvents CancelBtn As System.Windows.Forms.Button
  Friend WithEvents ButtonCheckConnection As System.Windows.Forms.Button
  Friend WithEvents ConnectionSettingsTabControl As System.Windows.Forms.TabControl
  Friend WithEvents ProxyTabPage As System.Windows.Forms.TabPage
  Friend WithEvents UseProxyCkBox As System.Windows.Forms.CheckBox
  Friend WithEvents ProxySettingsGroup As System.Windows.Forms.GroupBox
  Friend WithEvents PortTextBox As PortTextBox
  Friend WithEvents UseProxyAuthentificationChkBox As System.Windows.Forms.CheckBox
  Friend WithEvents ServerTxtBox As System.Windows.Forms.TextBox
  Friend WithEvents ProxySettingsAuthGroup As System.Windows.Forms.GroupBox
  Friend WithEvents IgnoredAddressesTxtBox As System.Windows.Forms.TextBox
  Friend WithEvents IgnoredAddressesLabel As System.Windows.Forms.Label
  Friend WithEvents PasswordTxtBox As System.Windows.Forms.TextBox
  Friend WithEvents UserTxtBox As System.Windows.Forms.TextBox
  Friend WithEvents ProxySettingsAuthPasswordLabel As System.Windows.Forms.Label
  Friend WithEvents ProxySettingsAuthUserLabel As System.Windows.Forms.Label
  Friend WithEvents ProxySettingsPortLabel As System.Windows.Forms.Label
  Friend WithEvents ProxySettingsServerUrlLabel As System.Windows.Forms.Label
  Friend WithEvents CCOTabPage As System.Windows.Forms.TabPage
  Friend WithEvents AuthenticationCCOGroup As System.Windows.Forms.GroupBox
  Friend WithEvents CCOPasswordTxtBox As System.Windows.Forms.TextBox
  Friend WithEvents CCOUserTxtBox As System.Windows.Forms.TextBox
  Friend WithEvents CCOSettingsAuthPasswordLabel As System.Windows.Forms.Label
  Friend WithEvents CCOSettingsAuthUserLabel As System.Windows.Forms.Label
  Friend WithEvents CCOConnectionSettingsLabel As System.Windows.Forms.Label

End Class
