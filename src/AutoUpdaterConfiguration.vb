' Loads auto-updater settings from the appSettings section of an XML .config file in the current
' working directory into private fields when constructed, exposes them as read/write properties,
' and writes them back on Save. The XmlDocument loaded in LoadSettings is kept and reused by Save,
' so Save only writes when the file existed at construction; otherwise the properties start as
' Nothing and nothing is persisted. GetSetting and WriteSetting both find entries as add elements
' by their key attribute.
Imports System.Xml

Public Class AutoUpdaterConfiguration
	''' <summary>
	''' Stays Nothing when the config file was absent at construction; Save checks it to decide
	''' whether to write anything.
	''' </summary>
	Private _XMLConfigurationDoc As XmlDocument
	Private Const C_CONFIGURATION_FILE_NAME As String = "Milerel.exe.config"
	Private Const C_SEATINFORMATION_ASSOCIATIONNAME_KEY As String = "SeatInformation.AssociationName"
	Private Const C_SEATINFORMATION_APPTYPENAME_KEY As String = "SeatInformation.AppTypeName"
	Private Const C_AUTOUPDATER_APPLICATIONTOEXECUTE_KEY As String = "AutoUpdater.ApplicationToExecute"
	Private Const C_AUTOUPDATER_COMMANDLINEPARAMETERS_KEY As String = "AutoUpdater.CommandLineParameters"
	Private Const C_INSTALLPATHROOT_KEY As String = "InstallPathRoot"

	Private _DiagnosticsMailServer As String
	Private _DiagnosticsMailFrom As String
	Private _DiagnosticsMailTo As String
	Private _DiagnosticsMailCC As String

	Private _AssociationName As String
	Private _AppTypeName As String

	Private _ApplicationToExecute As String
	Private _CommandLineParameters As String

	Private _InstallPathRoot As String

	Private _ProductBrandingEnabled As Boolean
	Private _ProductBrandingURL As String
	''' <summary>
	''' Not read by LoadSettings or written by Save, so it keeps this default of 3 unless a caller
	''' sets it; all three branding fields live in memory only.
	''' </summary>
	Private _ProductBrandingImageDisplayTime As Integer = 3

	Public Sub New()
		LoadSettings()
	End Sub

	Public Property DiagnosticsMailServer As String
		Get
			Return _DiagnosticsMailServer
		End Get
		Set(value As String)
			_DiagnosticsMailServer = value
		End Set
	End Property

	Public Property DiagnosticsMailFROM As String
		Get
			Return _DiagnosticsMailFrom
		End Get
		Set(value As String)
			_DiagnosticsMailFrom = value
		End Set
	End Property

	Public Property DiagnosticsMailTO As String
		Get
			Return _DiagnosticsMailTo
		End Get
		Set(value As String)
			_DiagnosticsMailTo = value
		End Set
	End Property

	Public Property DiagnosticsMailCC As String
		Get
			Return _DiagnosticsMailCC
		End Get
		Set(value As String)
			_DiagnosticsMailCC = value
		End Set
	End Property

	Public Property AssociationName As String
		Get
			Return _AssociationName
		End Get
		Set(value As String)
			_AssociationName = value
		End Set
	End Property

	Public Property AppTypeName As String
		Get
			Return _AppTypeName
		End Get
		Set(value As String)
			_AppTypeName = value
		End Set
	End Property

	Public Property ApplicationToExecute As String
		Get
			Return _ApplicationToExecute
		End Get
		Set(value As String)
			_ApplicationToExecute = value
		End Set
	End Property

	Public Property CommandLineParameters As String
		Get
			Return _CommandLineParameters
		End Get
		Set(value As String)
			_CommandLineParameters = value
		End Set
	End Property

	Public Property InstallPathRoot As String
		Get
			Return _InstallPathRoot
		End Get
		Set(value As String)
			_InstallPathRoot = value
		End Set
	End Property

	Public Property ProductBrandingEnabled As Boolean
		Get
			Return _ProductBrandingEnabled
		End Get
		Set(value As Boolean)
			_ProductBrandingEnabled = value
		End Set
	End Property

	Public Property ProductBrandingURL As String
		Get
			Return _ProductBrandingURL
		End Get
		Set(value As String)
			_ProductBrandingURL = value
		End Set
	End Property

	Public Property ProductBrandingImageDisplayTime As Integer
		Get
			Return _ProductBrandingImageDisplayTime
		End Get
		Set(value As Integer)
			_ProductBrandingImageDisplayTime = value
		End Set
	End Property

	''' <summary>
	''' Reads each mapped key once; the Nothing check means a repeat call would not reload the file.
	''' A missing key comes back from GetSetting as an empty string, while a missing file leaves
	''' every string field Nothing.
	''' </summary>
	Private Sub LoadSettings()
		If System.IO.File.Exists(FullyQualifiedFileName) = True Then
			If _XMLConfigurationDoc Is Nothing Then
				_XMLConfigurationDoc = New XmlDocument()
				_XMLConfigurationDoc.Load(FullyQualifiedFileName)

				_DiagnosticsMailServer = GetSetting("Diagnostics.MailServer")
				_DiagnosticsMailFrom = GetSetting("Diagnostics.MailFrom")
				_DiagnosticsMailTo = GetSetting("Diagnostics.MailTo")
				_DiagnosticsMailCC = GetSetting("Diagnostics.MailCC")

				_AssociationName = GetSetting(C_SEATINFORMATION_ASSOCIATIONNAME_KEY)
				_AppTypeName = GetSetting(C_SEATINFORMATION_APPTYPENAME_KEY)

				_ApplicationToExecute = GetSetting(C_AUTOUPDATER_APPLICATIONTOEXECUTE_KEY)
				_CommandLineParameters = GetSetting(C_AUTOUPDATER_COMMANDLINEPARAMETERS_KEY)

				_InstallPathRoot = GetSetting(C_INSTALLPATHROOT_KEY)
			End If
		End If
	End Sub

	''' <summary>
	''' Pushes the current field values into the loaded document and overwrites the file. Returns
	''' True in both cases, whether or not a document was loaded, so the result does not show that
	''' anything was written.
	''' </summary>
	Public Function Save() As Boolean
		If _XMLConfigurationDoc IsNot Nothing Then
			WriteSetting("Diagnostics.MailServer", _DiagnosticsMailServer)
			WriteSetting("Diagnostics.MailFrom", _DiagnosticsMailFrom)
			WriteSetting("Diagnostics.MailTo", _DiagnosticsMailTo)
			WriteSetting("Diagnostics.MailCC", _DiagnosticsMailCC)

			WriteSetting(C_SEATINFORMATION_ASSOCIATIONNAME_KEY, _AssociationName)
			WriteSetting(C_SEATINFORMATION_APPTYPENAME_KEY, _AppTypeName)

			WriteSetting(C_AUTOUPDATER_APPLICATIONTOEXECUTE_KEY, _ApplicationToExecute)
			WriteSetting(C_AUTOUPDATER_COMMANDLINEPARAMETERS_KEY, _CommandLineParameters)

			WriteSetting(C_INSTALLPATHROOT_KEY, _InstallPathRoot)

			_XMLConfigurationDoc.Save(FullyQualifiedFileName)
		End If

		Return True
	End Function

	''' <summary>
	''' Returns the value attribute of the matching add element, or an empty string when appSettings
	''' or the key is absent. The inner XPath starts with //, so it searches from the document root
	''' rather than only under appSettings, and it takes the first match.
	''' </summary>
	Private Function GetSetting(SettingName As String) As Object
		Dim XMLSettingNode As XmlNode
		Dim XMLSettingElement As XmlElement
		Dim fRetVal As String

		XMLSettingNode = _XMLConfigurationDoc.SelectSingleNode("//configuration/appSettings")
		If XMLSettingNode IsNot Nothing Then
			XMLSettingElement = XMLSettingNode.SelectSingleNode($"//add[@key='{SettingName}']")
			If XMLSettingElement IsNot Nothing AndAlso XMLSettingElement.Attributes IsNot Nothing Then
				fRetVal = XMLSettingElement.Attributes.GetNamedItem("value").Value()
			Else
				fRetVal = String.Empty
			End If
		Else
			fRetVal = String.Empty
		End If

		Return fRetVal
	End Function

	''' <summary>
	''' Only updates an add element that already exists; a key absent from the file is not created,
	''' so that value is not persisted.
	''' </summary>
	Private Sub WriteSetting(SettingName As String, Value As String)
		Dim XMLSettingNode As XmlNode
		Dim XMLSettingElement As XmlElement

		XMLSettingNode = _XMLConfigurationDoc.SelectSingleNode("//appSettings")
		If XMLSettingNode IsNot Nothing Then
			XMLSettingElement = XMLSettingNode.SelectSingleNode($"//add[@key='{SettingName}']")
			If XMLSettingElement IsNot Nothing Then
				XMLSettingElement.SetAttribute("value", Value)
			End If
		End If
	End Sub

	Private Function FullyQualifiedFileName() As String
		' Resolves against the process's current working directory rather than the executable's
		' folder, so the file found depends on where the program was started from.
		Return System.IO.Path.Combine(Environment.CurrentDirectory, C_CONFIGURATION_FILE_NAME)
	End Function
End Class
