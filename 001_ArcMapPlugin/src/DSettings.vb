Imports System.Xml


''' <summary>
''' Contient les fonctionnalités de stockage des préférences utilisateur
''' </summary>
Public Class DSettings : Implements IDSettings

#Region "Declarations"


	''' <summary>
	''' Emplacement et nom du fichier resource des valeurs par défaut des préférences
	''' </summary>
	''' <remarks></remarks>
	Private Const k_SetupSettingsFilename As String = "Ressources\settings.xml"

	''' <summary>
	''' Nom du fichier de stockage des préférences de l'utilisateur
	''' </summary>
	Private Const k_SettingsFilename As String = "settings.xml"


	'Declaration of xml file nodes names
	''' <summary>
	''' Nom de la balise de stockage du code d'identification du client
	''' </summary>
	''' <remarks></remarks>
	Private Const k_SlaKeyNode As String = "SlaKey"

	''' <summary>
	''' Nom de la balise de stockage de l'URL de base du serveur dali
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ServerDALINode As String = "DaliServer"

	Private Const k_ServerADMCatalogNode As String = "ADMCatalogServer"

	Private Const k_ServerCCOCatalogNode As String = "CCOCatalogServer"

	''' <summary>
	''' Nom de l'attribut de stockage de l'indicateur de recherche avec dali
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ServerUseItAttribute As String = "UseIt"

	''' <summary>
	''' Nom de l'attribut de stockage de l'URL de base du serveur
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ServerBaseURLAttribute As String = "BaseUrl"

	Private Const k_ServerExtraParamAttribute As String = "ExtraParameters"

	''' <summary>
	''' Nom de la balise de stockage de la langue choisie par l'utilisateur
	''' </summary>
	''' <remarks></remarks>
	Private Const k_LanguageNode As String = "Language"


	''' <summary>
	''' Nom de la balise de stockage de la configuration du proxy
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ProxyNode As String = "Proxy"

	''' <summary>
	''' Nom de l'attribut de stockage de l'indicateur d'utilisation de proxy
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ProxyUseProxyAttribute As String = "UseProxy"

	''' <summary>
	''' Nom de l'attributde stockage de l'indicateur de gestion d'authentification proxy
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ProxyAuthenticationAttribute As String = "Authentication"


	''' <summary>
	''' Nom de la balise de stockage de l'URL du serveur proxy
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ProxyServerNode As String = "ProxyServer"

	''' <summary>
	''' Nom de la balise de stockage de la liste de serveurs à ne pas passer par le proxy
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ProxyIgnoredAddressesNode As String = "IgnoredAddresses"

	''' <summary>
	''' Nom de la balise de stockage du numéro de port pour le proxy
	''' </summary>
	''' <remarks></remarks>
	Private Const k_PortNode As String = "Port"

	''' <summary>
	''' Nom de la balise de stockage du nom d'utilisateur (Proxy)
	''' </summary>
	''' <remarks></remarks>
	Private Const k_UserNameNode As String = "UserName"

	''' <summary>
	''' Nom de la balise de stockage du mot de passe associé à l'utilisateur (Proxy)
	''' </summary>
	''' <remarks></remarks>
	Private Const k_PasswordNode As String = "Password"

	''' <summary>
	''' Nom de la balise de stockage des infos application
	''' </summary>
	''' <remarks></remarks>
	Private Const k_AppInfoNode As String = "AppInfos"

	''' <summary>
	''' Nom de l'attribut de stockage de l'URL des informations application
	''' </summary>
	''' <remarks></remarks>
	Private Const k_AppInfoUrlAttribute As String = "Url"


	''' <summary>
	''' Nom de la balise de stockage du lien vers la e-boutique
	''' </summary>
	''' <remarks></remarks>
	Private Const k_EBusinessUrlNode As String = "EBusinessUrl"

	''' <summary>
	''' Nom de la balise de stockage du répertoire d'extraction
	''' </summary>
	''' <remarks></remarks>
	Private Const k_StorageDirectoryNode As String = "StorageDirectory"

	''' <summary>
	''' Nom de la balise de stockage du code poste d'archivage
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ArchiveStationCodeNode As String = "ArchiveStationCode"

	''' <summary>
	''' Nom de la balise de stockage de l'angle d'incidence
	''' </summary>
	''' <remarks></remarks>
	Private Const k_IncidenceAngleNode As String = "IncidenceAngle"

	''' <summary>
	''' Nom de l'attribut de stockage de l'angle minimum d'incidence
	''' </summary>
	''' <remarks></remarks>
	Private Const k_AngleMinAttribute As String = "AngleMin"

	''' <summary>
	''' Nom de l'attribut de stockage de l'angle maximum d'incidence
	''' </summary>
	''' <remarks></remarks>
	Private Const k_AngleMaxAttribute As String = "AngleMax"

	''' <summary>
	''' Nom de la balise de stockage du capteur
	''' </summary>
	''' <remarks></remarks>
	Private Const k_SensorNode As String = "Sensor"

	''' <summary>
	''' Nom de l'attribut de stockage du type de capteur
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ColorAttribute As String = "Color"

	''' <summary>
	''' Nom de l'attribut de stockage de la résolotion sol minimum
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ResolutionMinAttribute As String = "ResolutionMin"

	''' <summary>
	''' Nom de l'attribut de stockage de la résolotion sol maximum
	''' </summary>
	''' <remarks></remarks>
	Private Const k_ResolutionMaxAttribute As String = "ResolutionMax"

	''' <summary>
	''' Nom de la balise de stockage des contraintes sur la zone d'intéret
	''' </summary>
	''' <remarks></remarks>
	Private Const k_AoiContraintsNode As String = "AoiContraints"

	''' <summary>
	''' Nom de l'attribut de stockage de la couverture nuageuse max admissible sur la zone d'intéret
	''' </summary>
	''' <remarks></remarks>
	Private Const k_MaxCloudCoverageAttribute As String = "MaxCloudCoverage"

	''' <summary>
	''' Nom de l'attribut de stockage de la surface minimum de recherche du CC
	''' </summary>
	''' <remarks></remarks>
	Private Const k_AreaMinAttribute As String = "AreaMin"

	''' <summary>
	''' Nom de l'attribut de stockage de la surface maximum de recherche du CC
	''' </summary>
	''' <remarks></remarks>
	Private Const k_AreaMaxAttribute As String = "AreaMax"

	''' <summary>
	''' Nom de l'attribut de stockage du level de zoom ArcGis déclanchant l'utilisation du site de dali avec les droits actifs seulement
	''' </summary>
	''' <remarks></remarks>
	Private Const k_AutoZoomlevelAttribute As String = "AutoZoomlevel"


	''' <summary>
	''' Nom de la balise de stockage de période d'acquisition par defaut
	''' </summary>
	''' <remarks></remarks>
	Private Const k_AcquisitionPeriodNode As String = "AcquisitionPeriod"


	''' <summary>
	''' Nom de la balise de stockage des preferences de couverture CCO
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOCoverageSettingsNode As String = "CCOCoverageSettings"


	''' <summary>
	''' Nom de la balise de stockage du satellite RSO
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOMissionSatellite As String = "MissionSatellite"

	''' <summary>
	''' Nom de la balise de stockage de la surface terrestre minimum couverte
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOMinimumCoveredArea As String = "MinimumCoveredArea"

	''' <summary>
	''' Nom de la balise de stockage du Mode de traitement PDL
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOProcessingMode As String = "ProcessingMode"

	''' <summary>
	''' Nom de la balise de stockage du parametre marge en large (largeur) en Km
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOMarginWidth As String = "MarginWidth"

	''' <summary>
	''' Nom de la balise de stockage du parametre marge en longueur en Km
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOMarginLength As String = "MarginLength"

	''' <summary>
	''' Nom de la balise de stockage de l'ordre des coordonnées du polygone du cadre de couverture
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOCoordinatesOrder As String = "CoordinatesOrder"


	''' <summary>
	''' Nom de la balise de stockage du nom de la couverture 
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOContextName As String = "ContextName"

	''' <summary>
	''' Nom de la balise de stockage du version de la couverture 
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOContextVersion As String = "ContextVersion"

	''' <summary>
	''' Nom de la balise de stockage du flag d'univers des datastrips candidats
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOCandidateDatastripListInResponse As String = "CandidateDatastripListInResponse"

	''' <summary>
	''' Nom de la balise de stockage du level de dilatation de la couverture
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCODilatationLevel As String = "DilatationLevel"

	''' <summary>
	''' Nom de la balise de stockage du pourcentage minimum de couverture de la zone à cartographier
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOMinimumCoverageRate As String = "MinimumCoverageRate"

	''' <summary>
	''' Nom de la balise de stockage de la borne inférieure de l'intervalle de temps des datastrips à chercher
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOSeasonRangeBeginDate As String = "SeasonRangeBeginDate"

	''' <summary>
	''' Nom de la balise de stockage de la borne supérieure de l'intervalle de temps des datastrips à chercher
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOSeasonRangeEndDate As String = "SeasonRangeEndDate"

	''' <summary>
	''' Nom de la balise de stockage du pourcentage critique d'éloignement par rapport au ratio stereo idéal 50%
	'''</summary>
	Private Const k_CCOStereoscopicRatioMaximumTreshold As String = "StereoscopicRatioMaximumTreshold"

	''' <summary>
	''' Nom de la balise de stockage de la liste des datastrips obligatoires
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOMandatoryDatastripList As String = "MandatoryDatastripList"

	''' <summary>
	''' Nom de la balise de stockage de la liste des centres d'archives préférés  
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOPreferedArchivingCenterList As String = "PreferedArchivingCenterList"

	''' <summary>
	''' Nom de la balise de stockage de la liste des datastrips interdits
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOForbiddenDatastripList As String = "ForbiddenDatastripList"


	''' <summary>
	''' Nom de la balise de stockage de l'identifiant de l'utilisateur
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOUserNameAttribute As String = "UserName"
	''' <summary>
	''' Nom de la balise de stockage du mot de passe
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOPasswordAttribute As String = "Password"

	''' <summary>
	''' Nom de la balise de stockage de l'utilisation des commandes par lot
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOBulkOrders As String = "BulkOrders"


	''' <summary>
	'''  Nom de la balise de stockage de l'utilisation du découpage des quicklooks
	''' </summary>
	''' <remarks></remarks>
	Private Const k_CCOQuicklookCrop As String = "QuicklookCrop"

	Private Const k_HOMEDRIVE As String = "HOMEDRIVE"
	Private Const k_HOMEPATH As String = "HOMEPATH"


	''' <summary>
	''' handler sur le fichier de stockage des préférences
	''' </summary>
	''' <remarks></remarks>
	Private m_XMLContentManager As XMLContentManager


	''' <summary>
	''' Indique si les préférences utilisateur sont stockées dans un fichier spécifique ou non
	''' </summary>
	''' <remarks></remarks>
	Private m_UserSettingsFileExists As Boolean

#End Region

#Region "Private Methods"

	''' <summary>
	''' Retourne le répertoire utilisateur de stockage des préférences
	''' </summary>
	''' <returns>Répertoire utilisateur pour les préférences utilisateur</returns>
	''' <remarks></remarks>
	Private Function GetUserSettingsPath() As String

		Dim Path = Environ(k_HOMEDRIVE) & "\" & Environ(k_HOMEPATH)
		m_UserSettingsFileExists = False
		Try
			If System.IO.Directory.Exists(Path) Then
				Path = Path & "\" & BLanguageManager.GetInstance().GetValue("Vendor")
				If Not (System.IO.Directory.Exists(Path)) Then
					System.IO.Directory.CreateDirectory(Path)
				End If
				Path = Path & "\" & BLanguageManager.GetInstance().GetValue("Application")
				If Not (System.IO.Directory.Exists(Path)) Then
					System.IO.Directory.CreateDirectory(Path)
				End If
				m_UserSettingsFileExists = True
			End If

		Catch ex As Exception
			m_UserSettingsFileExists = False
		End Try
		Return Path

	End Function

	Private Function getSettingFilePath() As String
		Return getSettingFilePath(False)
	End Function

	''' <summary>
	''' Retourne l'emplacement du fichier de stockage des préférences
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function getSettingFilePath(ByVal DefaultFile As Boolean) As String

		'Chemin du fichier de préférences utilisateur
		Dim AppPath As String
		'Répertoire de stockage du projet
		Dim SettingFilePath As String


		If UserSettingsExists() AndAlso DefaultFile = False Then
			SettingFilePath = System.IO.Path.Combine(GetUserSettingsPath(), k_SettingsFilename)
		Else
			AppPath = System.IO.Directory.GetParent(Me.GetType().Assembly.Location).FullName
			SettingFilePath = System.IO.Path.Combine(AppPath, k_SetupSettingsFilename)
		End If

		Return SettingFilePath

	End Function


	''' <summary>
	''' Indique si le fichier de stockage des préférences utilisateur existe ou pas
	''' </summary>
	''' <returns>True si oui, false sinon</returns>
	''' <remarks></remarks>
	Private Function UserSettingsExists() As Boolean
		Return System.IO.File.Exists(GetUserSettingsPath() & "\" & k_SettingsFilename)
	End Function


	''' <summary>
	''' Charge les préférences du serveur web
	''' </summary>
	''' <remarks></remarks>
	Private Sub LoadWebServices()
		BSettings.GetInstance().SLAKey = m_XMLContentManager.GetNodeValue(k_SlaKeyNode, 0)

		BSettings.GetInstance().UseDali = ParserUtils.ParseBoolean(m_XMLContentManager.GetNodeAttributeValue(k_ServerDALINode, k_ServerUseItAttribute, 0))
		BSettings.GetInstance().UseCCO = ParserUtils.ParseBoolean(m_XMLContentManager.GetNodeAttributeValue(k_ServerCCOCatalogNode, k_ServerUseItAttribute, 0))
		BSettings.GetInstance().UseCountryCoverage = ParserUtils.ParseBoolean(m_XMLContentManager.GetNodeAttributeValue(k_ServerADMCatalogNode, k_ServerUseItAttribute, 0))

		'Extra Params
		BSettings.GetInstance().ADMCatalogExtraParam = m_XMLContentManager.GetNodeAttributeValue(k_ServerADMCatalogNode, k_ServerExtraParamAttribute, 0)

		'CCO User Name & Password
		BSettings.GetInstance().CCOParameters.LoginUser = m_XMLContentManager.GetNodeAttributeValue(k_ServerCCOCatalogNode, k_CCOUserNameAttribute, 0)
		BSettings.GetInstance().CCOParameters.LoginPassword = New System.Text.UTF8Encoding().GetString(Convert.FromBase64String(m_XMLContentManager.GetNodeAttributeValue(k_ServerCCOCatalogNode, k_CCOPasswordAttribute, 0)))
	End Sub

	''' <summary>
	''' Charge les préférences d'URLs des serveurs web
	''' </summary>
	''' <remarks></remarks>
	Private Sub LoadWebServicesURLs()
		BSettings.GetInstance().DaliBaseUrl = m_XMLContentManager.GetNodeAttributeValue(k_ServerDALINode, k_ServerBaseURLAttribute, 0)
		BSettings.GetInstance().ADMCatalogBaseUrl = m_XMLContentManager.GetNodeAttributeValue(k_ServerADMCatalogNode, k_ServerBaseURLAttribute, 0)
		BSettings.GetInstance().CCOBaseUrl = m_XMLContentManager.GetNodeAttributeValue(k_ServerCCOCatalogNode, k_ServerBaseURLAttribute, 0)

	End Sub


	''' <summary>
	''' Charge les préférences de recherche sur le catalogue optique
	''' </summary>
	''' <remarks></remarks>
	Private Sub LoadSearchCatalogPreferences()

		BSettings.GetInstance().ArchiveStationCode = m_XMLContentManager.GetNodeValue(k_ArchiveStationCodeNode, 0)

		BSettings.GetInstance().UseArchiveStation = CBool(m_XMLContentManager.GetNodeAttributeValue(k_ArchiveStationCodeNode, k_ServerUseItAttribute, 0))


		BSettings.GetInstance().IncidenceAngle.FromDegree = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(k_IncidenceAngleNode, k_AngleMinAttribute, 0))
		BSettings.GetInstance().IncidenceAngle.ToDegree = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(k_IncidenceAngleNode, k_AngleMaxAttribute, 0))

		BSettings.GetInstance().Sensor.SensorType = m_XMLContentManager.GetNodeAttributeValue(k_SensorNode, k_ColorAttribute, 0)
		BSettings.GetInstance().Sensor.FromCursorResolution = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(k_SensorNode, k_ResolutionMinAttribute, 0))
		BSettings.GetInstance().Sensor.ToCursorResolution = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(k_SensorNode, k_ResolutionMaxAttribute, 0))

		BSettings.GetInstance().AoiContraints.MaxCloudCoverage = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(k_AoiContraintsNode, k_MaxCloudCoverageAttribute, 0))
		BSettings.GetInstance().AoiContraints.AoiAreaMin = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(k_AoiContraintsNode, k_AreaMinAttribute, 0))
		BSettings.GetInstance().AoiContraints.AoiAreaMax = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(k_AoiContraintsNode, k_AreaMaxAttribute, 0))

		BSettings.GetInstance().AoiContraints.AutoZoomlevel = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(k_AoiContraintsNode, k_AutoZoomlevelAttribute, 0))

		BSettings.GetInstance().AoiContraints.DefaultAcquisitionPeriodDays = CInt(m_XMLContentManager.GetNodeValue(k_AcquisitionPeriodNode, 0))

	End Sub


	''' <summary>
	''' Charge les préférences de couverture CCO
	''' </summary>
	''' <remarks></remarks>
	Private Sub LoadCCOCoverageSettings()

		With CType(BSettings.GetInstance().CCOParameters, BCCOParameters)

			.ContextName = m_XMLContentManager.GetNodeValue(k_CCOContextName, 0)
			.ContextVersion = m_XMLContentManager.GetNodeValue(k_CCOContextVersion, 0)
			.CandidateDatastripListInResponse = CBool(m_XMLContentManager.GetNodeValue(k_CCOCandidateDatastripListInResponse, 0))
			.CoordinatesOrder = m_XMLContentManager.GetNodeValue(k_CCOCoordinatesOrder, 0)
			.DilatationLevel = CInt(m_XMLContentManager.GetNodeValue(k_CCODilatationLevel, 0))
			.ForbiddenDatastripList = m_XMLContentManager.GetNodeValue(k_CCOForbiddenDatastripList, 0)
			.MandatoryDatastripList = m_XMLContentManager.GetNodeValue(k_CCOMandatoryDatastripList, 0)
			.MarginLength = CInt(m_XMLContentManager.GetNodeValue(k_CCOMarginLength, 0))
			.MarginWidth = CInt(m_XMLContentManager.GetNodeValue(k_CCOMarginWidth, 0))
			.MinimumCoverageRate = CInt(m_XMLContentManager.GetNodeValue(k_CCOMinimumCoverageRate, 0))
			.MinimumCoveredArea = CInt(m_XMLContentManager.GetNodeValue(k_CCOMinimumCoveredArea, 0))
			.MissionSatellite = m_XMLContentManager.GetNodeValue(k_CCOMissionSatellite, 0)
			.PreferedArchivingCenterList = m_XMLContentManager.GetNodeValue(k_CCOPreferedArchivingCenterList, 0)
			.ProcessingMode = m_XMLContentManager.GetNodeValue(k_CCOProcessingMode, 0)

			.SeasonRangeBeginDate = m_XMLContentManager.GetNodeValue(k_CCOSeasonRangeBeginDate, 0)
			.SeasonRangeEndDate = m_XMLContentManager.GetNodeValue(k_CCOSeasonRangeEndDate, 0)
			.StereoscopicRatioMaximumTreshold = CSng(NumberUtils.ToDouble(m_XMLContentManager.GetNodeValue(k_CCOStereoscopicRatioMaximumTreshold, 0)))

			.UseSeasonRange = CBool(m_XMLContentManager.GetNodeAttributeValue(k_CCOSeasonRangeBeginDate, k_ServerUseItAttribute, 0))
			.UseSeasonRange = CBool(m_XMLContentManager.GetNodeAttributeValue(k_CCOSeasonRangeEndDate, k_ServerUseItAttribute, 0))
			.UseBulkOrders = CBool(m_XMLContentManager.GetNodeAttributeValue(k_CCOBulkOrders, k_ServerUseItAttribute, 0))
			.UseQuicklookCrop = CBool(m_XMLContentManager.GetNodeAttributeValue(k_CCOQuicklookCrop, k_ServerUseItAttribute, 0))
			.UseMinimumCoverageRate = CBool(m_XMLContentManager.GetNodeAttributeValue(k_CCOMinimumCoverageRate, k_ServerUseItAttribute, 0))
			.UseStereoscopicRatioMaximumTreshold = CBool(m_XMLContentManager.GetNodeAttributeValue(k_CCOStereoscopicRatioMaximumTreshold, k_ServerUseItAttribute, 0))

		End With

	End Sub


	''' <summary>
	''' Charge les préférences systèmes
	''' </summary>
	''' <remarks></remarks>
	Private Sub LoadGlobalPreferences()

		LoadProxyServer()

		BSettings.GetInstance().Language = m_XMLContentManager.GetNodeValue(k_LanguageNode, 0)

		BSettings.GetInstance().EBusinessUrl = m_XMLContentManager.GetNodeValue(k_EBusinessUrlNode, 0)
		BSettings.GetInstance().StorageDirectory = m_XMLContentManager.GetNodeValue(k_StorageDirectoryNode, 0)


		BSettings.GetInstance().AppInfoUrl = m_XMLContentManager.GetNodeAttributeValue(k_AppInfoNode, k_AppInfoUrlAttribute, 0)


	End Sub

	''' <summary>
	''' Charge les préférences du proxy
	''' </summary>
	''' <remarks></remarks>
	Private Sub LoadProxyServer()
		Dim ServerUrl As String
		Dim PortString As String


		BSettings.GetInstance().ProxyServer.UseProxy = ParserUtils.ParseBoolean(m_XMLContentManager.GetNodeAttributeValue(k_ProxyNode, k_ProxyUseProxyAttribute, 0))
		ServerUrl = m_XMLContentManager.GetNodeValue(k_ProxyServerNode, 0)
		If Not ServerUrl Is Nothing AndAlso ServerUrl.Length > 0 AndAlso Not ServerUrl.ToLower().StartsWith("http://") Then
			ServerUrl = "http://" & ServerUrl
		End If
		BSettings.GetInstance().ProxyServer.ProxyServerURL = ServerUrl
		PortString = m_XMLContentManager.GetNodeValue(k_PortNode, 0)
		If Not PortString Is Nothing AndAlso PortString.Length > 0 Then
			BSettings.GetInstance().ProxyServer.ProxyPort = CInt(PortString)
		End If

		BSettings.GetInstance().ProxyServer.UseProxyAuthentication = ParserUtils.ParseBoolean(m_XMLContentManager.GetNodeAttributeValue(k_ProxyNode, k_ProxyAuthenticationAttribute, 0))
		BSettings.GetInstance().ProxyServer.ProxyUser = m_XMLContentManager.GetNodeValue(k_UserNameNode, 0)
		BSettings.GetInstance().ProxyServer.ProxyPassword = New System.Text.UTF8Encoding().GetString(Convert.FromBase64String(m_XMLContentManager.GetNodeValue(k_PasswordNode, 0)))
		BSettings.GetInstance().ProxyServer.ProxyIgnoredAddresses = m_XMLContentManager.GetNodeValue(k_ProxyIgnoredAddressesNode, 0)

	End Sub

	''' <summary>
	''' Sauvegarde les préférences du serveur Web
	''' </summary>
	''' <remarks></remarks>
	Private Sub SaveWebServices()
		m_XMLContentManager.SetNodeValue(k_SlaKeyNode, BSettings.GetInstance().SLAKey, 0)

		m_XMLContentManager.SetNodeAttributeValue(k_ServerDALINode, k_ServerBaseURLAttribute, BSettings.GetInstance().DaliBaseUrl, 0)
		m_XMLContentManager.SetNodeAttributeValue(k_ServerDALINode, k_ServerUseItAttribute, CStr(BSettings.GetInstance().UseDali), 0)

		m_XMLContentManager.SetNodeAttributeValue(k_ServerADMCatalogNode, k_ServerBaseURLAttribute, BSettings.GetInstance().ADMCatalogBaseUrl, 0)
		m_XMLContentManager.SetNodeAttributeValue(k_ServerADMCatalogNode, k_ServerExtraParamAttribute, BSettings.GetInstance().ADMCatalogExtraParam, 0)
		m_XMLContentManager.SetNodeAttributeValue(k_ServerADMCatalogNode, k_ServerUseItAttribute, CStr(BSettings.GetInstance().UseCountryCoverage), 0)


		m_XMLContentManager.SetNodeAttributeValue(k_ServerCCOCatalogNode, k_ServerUseItAttribute, CStr(BSettings.GetInstance().UseCCO), 0)
		m_XMLContentManager.SetNodeAttributeValue(k_ServerCCOCatalogNode, k_CCOUserNameAttribute, BSettings.GetInstance().CCOParameters.LoginUser, 0)
		If Not BSettings.GetInstance().CCOParameters.LoginPassword Is Nothing Then
			m_XMLContentManager.SetNodeAttributeValue(k_ServerCCOCatalogNode, k_CCOPasswordAttribute, Convert.ToBase64String(New System.Text.UTF8Encoding().GetBytes(BSettings.GetInstance().CCOParameters.LoginPassword)), 0)
		End If

	End Sub

	''' <summary>
	''' Sauvegarde les préférences de recherche sur le catalogue optique
	''' </summary>
	''' <remarks></remarks>
	Private Sub SaveSearchCatalogPreferences()

		m_XMLContentManager.SetNodeValue(k_ArchiveStationCodeNode, BSettings.GetInstance().ArchiveStationCode, 0)

		m_XMLContentManager.SetNodeAttributeValue(k_ArchiveStationCodeNode, k_ServerUseItAttribute, CStr(BSettings.GetInstance().UseArchiveStation), 0)

		m_XMLContentManager.SetNodeAttributeValue(k_IncidenceAngleNode, k_AngleMinAttribute, CStr(BSettings.GetInstance().IncidenceAngle.FromDegree), 0)
		m_XMLContentManager.SetNodeAttributeValue(k_IncidenceAngleNode, k_AngleMaxAttribute, CStr(BSettings.GetInstance().IncidenceAngle.ToDegree), 0)

		m_XMLContentManager.SetNodeAttributeValue(k_SensorNode, k_ColorAttribute, BSettings.GetInstance().Sensor.SensorType, 0)
		m_XMLContentManager.SetNodeAttributeValue(k_SensorNode, k_ResolutionMinAttribute, CStr(BSettings.GetInstance().Sensor.FromCursorResolution), 0)
		m_XMLContentManager.SetNodeAttributeValue(k_SensorNode, k_ResolutionMaxAttribute, CStr(BSettings.GetInstance().Sensor.ToCursorResolution), 0)

		m_XMLContentManager.SetNodeAttributeValue(k_AoiContraintsNode, k_MaxCloudCoverageAttribute, CStr(BSettings.GetInstance().AoiContraints.MaxCloudCoverage), 0)
		m_XMLContentManager.SetNodeAttributeValue(k_AoiContraintsNode, k_AreaMinAttribute, CStr(BSettings.GetInstance().AoiContraints.AoiAreaMin), 0)
		m_XMLContentManager.SetNodeAttributeValue(k_AoiContraintsNode, k_AreaMaxAttribute, CStr(BSettings.GetInstance().AoiContraints.AoiAreaMax), 0)


		m_XMLContentManager.SetNodeValue(k_AcquisitionPeriodNode, CStr(BSettings.GetInstance().AoiContraints.DefaultAcquisitionPeriodDays), 0)


	End Sub


	''' <summary>
	''' Sauvegarde les préférences de couverture CCO
	''' </summary>
	''' <remarks></remarks>
	Private Sub SaveCCOCoverageSettings()

		With CType(BSettings.GetInstance().CCOParameters, BCCOParameters)

			m_XMLContentManager.SetNodeValue(k_CCOContextName, .ContextName, 0)
			m_XMLContentManager.SetNodeValue(k_CCOContextVersion, .ContextVersion, 0)
			m_XMLContentManager.SetNodeValue(k_CCOCandidateDatastripListInResponse, CStr(.CandidateDatastripListInResponse), 0)
			m_XMLContentManager.SetNodeValue(k_CCOCoordinatesOrder, .CoordinatesOrder, 0)
			m_XMLContentManager.SetNodeValue(k_CCODilatationLevel, CStr(.DilatationLevel), 0)
			m_XMLContentManager.SetNodeValue(k_CCOForbiddenDatastripList, .ForbiddenDatastripList, 0)
			m_XMLContentManager.SetNodeValue(k_CCOMandatoryDatastripList, .MandatoryDatastripList, 0)
			m_XMLContentManager.SetNodeValue(k_CCOMarginLength, CStr(.MarginLength), 0)
			m_XMLContentManager.SetNodeValue(k_CCOMarginWidth, CStr(.MarginWidth), 0)
			m_XMLContentManager.SetNodeValue(k_CCOMinimumCoverageRate, CStr(.MinimumCoverageRate), 0)
			m_XMLContentManager.SetNodeValue(k_CCOMinimumCoveredArea, CStr(.MinimumCoveredArea), 0)
			m_XMLContentManager.SetNodeValue(k_CCOMissionSatellite, .MissionSatellite, 0)
			m_XMLContentManager.SetNodeValue(k_CCOPreferedArchivingCenterList, .PreferedArchivingCenterList, 0)
			m_XMLContentManager.SetNodeValue(k_CCOProcessingMode, .ProcessingMode, 0)
			m_XMLContentManager.SetNodeValue(k_CCOSeasonRangeBeginDate, .SeasonRangeBeginDate, 0)
			m_XMLContentManager.SetNodeValue(k_CCOSeasonRangeEndDate, .SeasonRangeEndDate, 0)
			m_XMLContentManager.SetNodeValue(k_CCOStereoscopicRatioMaximumTreshold, CStr(.StereoscopicRatioMaximumTreshold), 0)

			m_XMLContentManager.SetNodeAttributeValue(k_CCOSeasonRangeBeginDate, k_ServerUseItAttribute, CStr(.UseSeasonRange), 0)
			m_XMLContentManager.SetNodeAttributeValue(k_CCOSeasonRangeEndDate, k_ServerUseItAttribute, CStr(.UseSeasonRange), 0)
			m_XMLContentManager.SetNodeAttributeValue(k_CCOBulkOrders, k_ServerUseItAttribute, CStr(.UseBulkOrders), 0)
			m_XMLContentManager.SetNodeAttributeValue(k_CCOQuicklookCrop, k_ServerUseItAttribute, CStr(.UseQuicklookCrop), 0)
			m_XMLContentManager.SetNodeAttributeValue(k_CCOMinimumCoverageRate, k_ServerUseItAttribute, CStr(.UseMinimumCoverageRate), 0)
			m_XMLContentManager.SetNodeAttributeValue(k_CCOStereoscopicRatioMaximumTreshold, k_ServerUseItAttribute, CStr(.UseStereoscopicRatioMaximumTreshold), 0)
		End With

	End Sub

	''' <summary>
	''' Sauvegarde les préférences systèmes
	''' </summary>
	''' <remarks></remarks>
	Private Sub SaveGlobalPreferences()
		SaveProxyServer()

		m_XMLContentManager.SetNodeValue(k_LanguageNode, BSettings.GetInstance().Language, 0)

		m_XMLContentManager.SetNodeValue(k_EBusinessUrlNode, BSettings.GetInstance().EBusinessUrl, 0)
		m_XMLContentManager.SetNodeValue(k_StorageDirectoryNode, BSettings.GetInstance().StorageDirectory, 0)
	End Sub


	''' <summary>
	''' Sauvegarde les préférences du proxy
	''' </summary>
	''' <remarks></remarks>
	Private Sub SaveProxyServer()

		m_XMLContentManager.SetNodeAttributeValue(k_ProxyNode, k_ProxyUseProxyAttribute, CStr(BSettings.GetInstance().ProxyServer.UseProxy), 0)
		If Not BSettings.GetInstance().ProxyServer.ProxyServerURL Is Nothing Then
			m_XMLContentManager.SetNodeValue(k_ProxyServerNode, BSettings.GetInstance().ProxyServer.ProxyServerURL, 0)
		End If
		If BSettings.GetInstance().ProxyServer.ProxyPort > 0 Then
			m_XMLContentManager.SetNodeValue(k_PortNode, CStr(BSettings.GetInstance().ProxyServer.ProxyPort), 0)
		End If

		m_XMLContentManager.SetNodeAttributeValue(k_ProxyNode, k_ProxyAuthenticationAttribute, CStr(BSettings.GetInstance().ProxyServer.UseProxyAuthentication), 0)
		If Not BSettings.GetInstance().ProxyServer.ProxyUser Is Nothing Then
			m_XMLContentManager.SetNodeValue(k_UserNameNode, BSettings.GetInstance().ProxyServer.ProxyUser, 0)
		End If
		If Not BSettings.GetInstance().ProxyServer.ProxyIgnoredAddresses Is Nothing Then
			m_XMLContentManager.CheckSubNode(k_ProxyNode, k_ProxyIgnoredAddressesNode, 0)
			m_XMLContentManager.SetNodeValue(k_ProxyIgnoredAddressesNode, BSettings.GetInstance().ProxyServer.ProxyIgnoredAddresses, 0)
		End If
		If Not BSettings.GetInstance().ProxyServer.ProxyPassword Is Nothing Then
			m_XMLContentManager.SetNodeValue(k_PasswordNode, Convert.ToBase64String(New System.Text.UTF8Encoding().GetBytes(BSettings.GetInstance().ProxyServer.ProxyPassword)), 0)
		End If
	End Sub

#End Region


#Region "Public Methods"

	''' <summary>
	''' Charge le fichier de stockage des préférences
	''' </summary>
	''' <remarks></remarks>
	Public Sub Load() Implements IDSettings.Load

		Dim RaiseException As Boolean
		Dim SFile As String
		Dim Reload As Boolean

		RaiseException = False

		Try
			LoadDefaultSettings()
		Catch ex As Exception
			RaiseException = True
		End Try

		If (RaiseException) Then
			Throw New BException("Default settings not loaded : " & getSettingFilePath(True))
		End If

		SFile = getSettingFilePath()
		Reload = False


		Try
			m_XMLContentManager = New XMLFileContentManager(SFile)
			LoadWebServices()
			LoadGlobalPreferences()
			LoadSearchCatalogPreferences()
			LoadCCOCoverageSettings()

			CheckSettingsWellLoaded()
		Catch ex As Exception
			Reload = True
		End Try

		If (Reload AndAlso UserSettingsExists()) Then
			'-------------------------------------------------------------------------------------
			'Patch for adherent to the first version of ON desktop
			System.IO.File.Delete(getSettingFilePath())
			'-------------------------------------------------------------------------------------
			Me.Load()
		End If

		If (m_UserSettingsFileExists And Not UserSettingsExists()) Then
			m_XMLContentManager.SaveAs(System.IO.Path.Combine(GetUserSettingsPath(), k_SettingsFilename))
			InitProxyServer()
		End If
	End Sub


	''' <summary>
	''' Vérifie que les settings critiques nécessaires au fonctionnement du plugin sont bien présents
	''' </summary>
	''' <remarks></remarks>
	Private Sub CheckSettingsWellLoaded()

		If BSettings.GetInstance().DaliBaseUrl Is Nothing OrElse BSettings.GetInstance().DaliBaseUrl.Length <= 0 Then
			Throw New BException("DALI Server URL not found.")
		End If

		If BSettings.GetInstance().AppInfoUrl Is Nothing OrElse BSettings.GetInstance().AppInfoUrl.Length <= 0 Then
			Throw New BException("Appinfos Server URL not found.")
		End If

	End Sub

	''' <summary>
	''' Charge les préférences utilisateur par défaut incluses dans les resources du plugin
	''' </summary>
	''' <remarks></remarks>
	Private Sub LoadDefaultSettings()

		Dim ResourceFilename As String = getSettingFilePath(True)

		Try
			Dim DefaultSettingsXMLdoc As XmlDocument = New XmlDocument()
			DefaultSettingsXMLdoc.LoadXml(FileUtils.getFileContent(ResourceFilename))

			BSettings.GetInstance().DefaultIncidenceAngle = New BIncidenceAngle()
			BSettings.GetInstance().DefaultIncidenceAngle.FromDegree = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_IncidenceAngleNode, k_AngleMinAttribute, 0))
			BSettings.GetInstance().DefaultIncidenceAngle.ToDegree = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_IncidenceAngleNode, k_AngleMaxAttribute, 0))

			BSettings.GetInstance().DefaultAoiContraints = New BAoiContraints()
			BSettings.GetInstance().DefaultAoiContraints.MaxCloudCoverage = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_AoiContraintsNode, k_MaxCloudCoverageAttribute, 0))
			BSettings.GetInstance().DefaultAoiContraints.AoiAreaMin = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_AoiContraintsNode, k_AreaMinAttribute, 0))
			BSettings.GetInstance().DefaultAoiContraints.AoiAreaMax = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_AoiContraintsNode, k_AreaMaxAttribute, 0))
			BSettings.GetInstance().DefaultAoiContraints.AutoZoomlevel = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_AoiContraintsNode, k_AutoZoomlevelAttribute, 0))
			BSettings.GetInstance().DefaultAoiContraints.MaxCloudCoverage = NumberUtils.ToDouble(m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_AoiContraintsNode, k_MaxCloudCoverageAttribute, 0))
			BSettings.GetInstance().DefaultAoiContraints.DefaultAcquisitionPeriodDays = CInt(m_XMLContentManager.GetNodeValue(DefaultSettingsXMLdoc, k_AcquisitionPeriodNode, 0))

			BSettings.GetInstance().DaliBaseUrl = m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_ServerDALINode, k_ServerBaseURLAttribute, 0)
			BSettings.GetInstance().ADMCatalogBaseUrl = m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_ServerADMCatalogNode, k_ServerBaseURLAttribute, 0)
			BSettings.GetInstance().UseCountryCoverage = CBool(m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_ServerADMCatalogNode, k_ServerUseItAttribute, 0))
			BSettings.GetInstance().ADMCatalogExtraParam = m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_ServerADMCatalogNode, k_ServerExtraParamAttribute, 0)
			BSettings.GetInstance().CCOBaseUrl = m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_ServerCCOCatalogNode, k_ServerBaseURLAttribute, 0)

			BSettings.GetInstance().ArchiveStationCode = m_XMLContentManager.GetNodeValue(DefaultSettingsXMLdoc, k_ArchiveStationCodeNode, 0)
			BSettings.GetInstance().UseArchiveStation = CBool(m_XMLContentManager.GetNodeAttributeValue(DefaultSettingsXMLdoc, k_ArchiveStationCodeNode, k_ServerUseItAttribute, 0))
		Catch ex As Exception
			Throw New BException("Error while reading Default Settings file : " & ResourceFilename, ex)
		End Try
	End Sub


	''' <summary>
	''' Restaure les préférences par défaut
	''' </summary>
	''' <remarks></remarks>
	Public Sub ResetDefaultPreferences() Implements IDSettings.ResetDefaultPreferences
		' Copies, so that the preferences changed and saved later leave the defaults as they are.
		Dim DefaultAoi As IBAoiContraints = BSettings.GetInstance().DefaultAoiContraints
		BSettings.GetInstance().AoiContraints = New BAoiContraints With {.AoiAreaMin = DefaultAoi.AoiAreaMin, .AoiAreaMax = DefaultAoi.AoiAreaMax,
			.AoiNodeNumber = DefaultAoi.AoiNodeNumber, .MaxCloudCoverage = DefaultAoi.MaxCloudCoverage,
			.AutoZoomlevel = DefaultAoi.AutoZoomlevel, .DefaultAcquisitionPeriodDays = DefaultAoi.DefaultAcquisitionPeriodDays}
		Dim DefaultAngle As IBIncidenceAngle = BSettings.GetInstance().DefaultIncidenceAngle
		BSettings.GetInstance().IncidenceAngle = New BIncidenceAngle(DefaultAngle.IncidenceAngleId, DefaultAngle.FromDegree, DefaultAngle.ToDegree)
	End Sub

	''' <summary>
	''' Initialize each proxy params thanks to the PC internet settings
	''' </summary>
	''' <remarks></remarks>
	Private Sub InitProxyServer()

		Dim OSInternetSettings As System.Net.WebProxy = System.Net.WebProxy.GetDefaultProxy()

		'PC Values
		If (OSInternetSettings.Address IsNot Nothing) Then

			If Not (OSInternetSettings.Address.Host Is Nothing OrElse OSInternetSettings.Address.Host.Length <= 0) Then
				BSettings.GetInstance().ProxyServer.UseProxy = True
				BSettings.GetInstance().ProxyServer.ProxyServerURL = OSInternetSettings.Address.Host
				BSettings.GetInstance().ProxyServer.ProxyIgnoredAddresses = String.Join(";", OSInternetSettings.BypassList)
			End If

			If Not (OSInternetSettings.Address.Port = 0) Then
				BSettings.GetInstance().ProxyServer.ProxyPort = OSInternetSettings.Address.Port
			End If

			BSettings.GetInstance().Save()
		End If

	End Sub

	''' <summary>
	''' Sauvegarde les préférences
	''' </summary>
	''' <remarks></remarks>
	Public Sub Save() Implements IDSettings.Save
		SaveWebServices()
		SaveSearchCatalogPreferences()
		SaveCCOCoverageSettings()
		SaveGlobalPreferences()

		If (m_UserSettingsFileExists) Then
			'Only If user settings are available
			m_XMLContentManager.SaveAs(GetUserSettingsPath() & "\" & k_SettingsFilename)
		End If
	End Sub

#End Region


	Public Sub New()
		m_XMLContentManager = New XMLContentManager()
	End Sub

End Class
