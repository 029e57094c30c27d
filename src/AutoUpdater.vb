' A form that walks the user through picking an installation and then launches the installed
' application. On load it builds a root folder from configuration or AppData, plus the company and
' product names, then starts downloading installation info while a detecting panel is shown. The
' completion callbacks chain the steps: OnInstallationInfoDownloaded shows the environment/version
' selection, and OnEnvironmentSelected swaps in a progress panel and downloads the
' always-delivered resource list. OnAlwaysDeliveredResourceListDownloaded then starts the
' configured program and closes the form. Every failure in these steps goes to
' ShowErrorAndTerminate, which reports the error and closes the form; the string names passed to
' the callback Add calls match these Public handler names, so renaming one means changing the
' other.
Imports Milerel.AutoUpdating.Models
Imports Milerel.AutoUpdating.Panels
Imports Milerel.AutoUpdating.Presenter

Imports TIMSS
Imports TIMSS.ApplicationSettings
Imports TIMSS.Server.ResourceStorage
Imports TIMSS.Server.ResourceStorage.FileSystemStorage
Imports TIMSS.Server.Legacy.HttpResourceServer
Imports TIMSS.Kernel


Imports TIMSS.CommunicationLayer.ServerProxies

Imports System.IO
Imports System.Text.RegularExpressions

Imports TIMSS.Common
Imports TIMSS.Messaging
Imports TIMSS.Messaging.Delivery

Imports System.Configuration

Imports MVP.Core

Public Class AutoUpdater

    ''' <summary>
    ''' Looked up in the application's base directory when the form is constructed; if nothing is
    ''' loaded, the logo box keeps its designer image.
    ''' </summary>
    Private Const C_CUSTOM_BANNER_GRAPHIC_NAME As String = "Milerel_NewLogo.png"
    ''' <summary>
    ''' Fallback used when Application.CompanyName is empty or throws; it becomes the second level
    ''' of the install path.
    ''' </summary>
    Private Const C_PRODUCT_COMPANY_NAME As String = "Milerel Inc"
    ''' <summary>
    ''' Fallback product folder name and also the name ExceptionMonitor is registered under on load.
    ''' </summary>
    Private Const C_PRODUCT_NAME As String = "Milerel360"

    Private _Association As String
    Private _ApplicationType As String
    ''' <summary>
    ''' Used in the shown code only to build the server error messages in ShowErrorAndTerminate.
    ''' </summary>
    Private _ApplicationServerURI As String

    'updater settings 
    Private _RootInstallationPath As String
    ''' <summary>
    ''' Root path plus the chosen environment and version folders, set in OnEnvironmentSelected.
    ''' </summary>
    Private _FullInstallationPath As String

    'holds the currently active panel
    Private _CurrentControl As Control
    'specifies whether it is needed to call get resources (release files) along with the package download process
    Private _InstallationInfoDownloadingModel As InstallationInfoDownloadingModel

    'models/presenters
    Private _ResourceDownloadModel As ResourceDownloadModel

    Private _SelectEnvironmentPresenter As SelectEnvironmentPresenter
    Private _ApplicationInstanceSelectionModel As ApplicationInstanceSelectionModel

    Private _DownloadInProgressPresenter As DownloadInProgressPresenter

    ''' <summary>
    ''' Set to True when the download starts and never reset, so later panel status changes cannot
    ''' re-enable OK.
    ''' </summary>
    Private _DownloadStarted As Boolean
    ''' <summary>
    ''' Handed to the discovery strategy once, on load; later CleanGet changes go straight to the
    ''' strategy and do not update this field.
    ''' </summary>
    Private _CleanGet As Boolean


    ''' <summary>
    ''' Designer constructor; it also loads the banner, so the parameterized constructor gets the
    ''' banner through Me.New.
    ''' </summary>
    Sub New()

        ' This call is required by the designer. 
        InitializeComponent()

        LoadDynamicBannerGraphic(C_CUSTOM_BANNER_GRAPHIC_NAME)

    End Sub


    Public Sub New(Association As String, ApplicationType As String, ApplicationServerURI As String,
                   ShowDynamicProductBrandingImages As Boolean, CleanGet As Boolean)

        ' Runs InitializeComponent and the banner load before the fields are set, because the
        ' controls must exist before tmrPictureRotation is touched.
        Me.New()
        _Association = Association
        _ApplicationType = ApplicationType
        _ApplicationServerURI = ApplicationServerURI
        _CleanGet = CleanGet


        tmrPictureRotation.Enabled = ShowDynamicProductBrandingImages

    End Sub

    Public Property Association As String
        Set(ByVal value As String)
            _Association = value
        End Set
        Get
            Return _Association
        End Get
    End Property

    Public Property ApplicationType As String
        Set(ByVal value As String)
            _ApplicationType = value
        End Set
        Get
            Return _ApplicationType
        End Get
    End Property

    ''' <summary>
    ''' Swapping the view hides, detaches and disposes the previous control, so callers must read
    ''' anything they need from the old panel before assigning a new one; assigning Nothing just
    ''' empties the view.
    ''' </summary>
    Public Property CurrentControl As Control
        Set(value As Control)

            ' Without this check, reassigning the shown control would dispose it and then add the
            ' disposed control back.
            If value Is _CurrentControl Then Exit Property

            If _CurrentControl IsNot Nothing Then
                _CurrentControl.Hide()
                Panel_CurrentView.Controls.Clear()

                _CurrentControl.Parent = Nothing

                ' Disposal is owned here; a panel must not be reused after it has been replaced.
                _CurrentControl.Dispose()
            End If

            _CurrentControl = value

            If _CurrentControl IsNot Nothing Then
                Panel_CurrentView.Controls.Add(value)
                value.Parent = Panel_CurrentView
                value.Dock = DockStyle.Fill
            End If
        End Set
        Get
            Return _CurrentControl
        End Get
    End Property

    Public ReadOnly Property InstallationInfoDownloadingModel As InstallationInfoDownloadingModel
        Get
            Return _InstallationInfoDownloadingModel
        End Get
    End Property

    Public ReadOnly Property ResourceDownloadModel As ResourceDownloadModel
        Get
            Return _ResourceDownloadModel
        End Get
    End Property

    Public ReadOnly Property SelectEnvironmentPresenter As SelectEnvironmentPresenter
        Get
            Return _SelectEnvironmentPresenter
        End Get
    End Property

    Public ReadOnly Property ApplicationInstanceSelectionModel As ApplicationInstanceSelectionModel
        Get
            Return _ApplicationInstanceSelectionModel
        End Get
    End Property

    Public ReadOnly Property DownloadInProgressPresenter As DownloadInProgressPresenter
        Get
            Return _DownloadInProgressPresenter
        End Get
    End Property

    ''' <summary>
    ''' Falls back silently when the file is missing; the Finally only drops the local reference,
    ''' while the bitmap stays in use as BackgroundImage.
    ''' </summary>
    Private Sub LoadDynamicBannerGraphic(FileName As String)

        Dim Custom_Bitmap As Bitmap

        Try
            Custom_Bitmap = Utilities.LoadImageFromFile(AppDomain.CurrentDomain.BaseDirectory, FileName)

            If Custom_Bitmap IsNot Nothing Then
                PictureBox_Logo.BackgroundImage = Custom_Bitmap
                PictureBox_Logo.BringToFront()
                PictureBox_Logo.BackColor = Color.FromArgb(168, 185, 207)
            End If
        Finally
            Custom_Bitmap = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Builds BasePath\Environment\Version, skipping empty parts: ("C:\Root", "Prod", "5.1") gives
    ''' "C:\Root\Prod\5.1", ("C:\Root", "", "5.1") gives "C:\Root\5.1", and two empty parts return
    ''' BasePath unchanged.
    ''' </summary>
    Private Function ConstructDownloadPath(BasePath As String, EnvironmentName As String, VersionNumber As String) As String
        Dim OutputPath As String

        OutputPath = BasePath

        If Not String.IsNullOrEmpty(EnvironmentName) Then OutputPath = IO.Path.Combine(OutputPath, EnvironmentName)

        If Not String.IsNullOrEmpty(VersionNumber) Then Return IO.Path.Combine(OutputPath, VersionNumber) Else Return OutputPath

    End Function


    ''' <summary>
    ''' Order matters here: the root path must be complete before the discovery strategy is created
    ''' with it, and the handler is added before the download starts.
    ''' </summary>
    Private Sub DialogLoad(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim CompanyName As String
        Dim ProductName As String


        MVPEvent.MainForm = Me


        Try
            ExceptionMonitor.Register(C_PRODUCT_NAME, True, Nothing)

            Try
                ' An empty or missing "InstallPathRoot" setting, or a failure reading it, falls
                ' back to the user's ApplicationData folder.
                _RootInstallationPath = ConfigurationManager.AppSettings("InstallPathRoot")
                If String.IsNullOrEmpty(_RootInstallationPath) Then
                    _RootInstallationPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                End If

            Catch ex As Exception
                _RootInstallationPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            End Try

            Try
                CompanyName = Application.CompanyName


                If String.IsNullOrEmpty(CompanyName) Then CompanyName = C_PRODUCT_COMPANY_NAME
            Catch ex As Exception
                CompanyName = C_PRODUCT_COMPANY_NAME
            End Try

            ' With the fallbacks this gives ApplicationData\Milerel Inc\Milerel360; the
            ' environment and version folders are added later.
            _RootInstallationPath = IO.Path.Combine(_RootInstallationPath, CompanyName)

            Try
                ProductName = Application.ProductName

                If String.IsNullOrEmpty(ProductName) Then ProductName = C_PRODUCT_NAME
            Catch ex As Exception
                ProductName = C_PRODUCT_NAME
            End Try

            _RootInstallationPath = IO.Path.Combine(_RootInstallationPath, ProductName)

            ' Placeholder panel shown while installation info downloads; OK stays disabled until a
            ' selection is complete.
            CurrentControl = New DetectServerPanel

            ButtonOK.Enabled = False

            ' The strategy starts with the root path; OnEnvironmentSelected later replaces its
            ' StorageRootFolder with the full environment/version path.
            _InstallationInfoDownloadingModel =
            New InstallationInfoDownloadingModel(_Association, _ApplicationType, GlobalMessageDeliveryStrategyContainer.MessageProcessor,
                                                 New BasicMilerelResourceDiscoveryStrategy(_RootInstallationPath, _CleanGet))

            ' Subscribing before the start means a completion raised at once still reaches the
            ' handler.
            InstallationInfoDownloadingModel.OnInstallationInfoDownloaded.Add(Me, "OnInstallationInfoDownloaded")


            InstallationInfoDownloadingModel.StartDownloadingInstallationInfo()


            Me.BackColor = Color.FromArgb(198, 198, 198)
        Catch ex As Exception
            ' Any failure while loading ends in a message and the form closing.
            ShowErrorAndTerminate(ex)
        End Try

    End Sub

    Private Sub OKButtonClick(sender As Object, e As EventArgs) Handles ButtonOK.Click

        OnEnvironmentSelected()

    End Sub

    Private Sub CancelButtonClick(sender As Object, e As EventArgs) Handles ButtonCancel.Click

        Close()

    End Sub

    ''' <summary>
    ''' Raised by the selection panel's AllFieldsSpecified value; its Value drives whether OK can be
    ''' pressed.
    ''' </summary>
    Public Sub OnSelectEnvironmentPanelStatusChanged(model As IValueModel)

        'If the button is hidden it may be because the user has already selected and the process has started
        'if so, accidentally getting the OK button enabled back may cause trouble
        If _DownloadStarted Then Exit Sub

        ButtonOK.Enabled = model.Value

    End Sub

    ''' <summary>
    ''' Socket errors are matched on their code to a message naming the server URI, access errors
    ''' show only their text, and everything else is passed whole to ExceptionMonitor; the form is
    ''' closed in every case.
    ''' </summary>
    Private Sub ShowErrorAndTerminate(exception As Exception)

        If TypeOf exception Is Net.Sockets.SocketException Then
            Dim SocketErrorGot As Net.Sockets.SocketError = CType(exception, Net.Sockets.SocketException).SocketErrorCode

            If SocketErrorGot = Net.Sockets.SocketError.ConnectionRefused Then
                ExceptionMonitor.Notify($"The Remote Server {_ApplicationServerURI} refused the connection.")

            ElseIf SocketErrorGot = Net.Sockets.SocketError.HostDown Then
                ExceptionMonitor.Notify($"The Remote Server {_ApplicationServerURI} could not be contacted.{Environment.NewLine}The server could be down.")

            ElseIf SocketErrorGot = Net.Sockets.SocketError.HostNotFound Then
                ExceptionMonitor.Notify($"The Remote Server {_ApplicationServerURI} not found.{Environment.NewLine}Check the server name/address and try again.")

            ElseIf SocketErrorGot = Net.Sockets.SocketError.NetworkUnreachable Then
                ExceptionMonitor.Notify($"The Remote Server {_ApplicationServerURI} could not be contacted. The network is unreachable.")

            ElseIf SocketErrorGot = Net.Sockets.SocketError.TimedOut Then
                ExceptionMonitor.Notify($"The Remote Server {_ApplicationServerURI} could not be contacted.{Environment.NewLine}Connection timed out.")
            Else
                ExceptionMonitor.Notify($"Unable to connect to Milerel Application Server {_ApplicationServerURI}")
            End If
        ElseIf TypeOf exception Is UnauthorizedAccessException Then
            ExceptionMonitor.Notify($"{exception.Message}")
        Else
            ExceptionMonitor.Notify(exception, exception.Message)
        End If
        Close()


    End Sub

    ''' <summary>
    ''' Receives the result of StartDownloadingInstallationInfo; a non-Nothing exception means the
    ''' download failed and nothing else is built.
    ''' </summary>
    Public Sub OnInstallationInfoDownloaded(infoDownloadingModel As InstallationInfoDownloadingModel, exception As Exception)

        Dim DataSet_Installation As DataSet_Installation

        If exception IsNot Nothing Then
            ShowErrorAndTerminate(exception)
            Exit Sub
        End If

        Try
            Dim SelectEnvironmentPanel As SelectEnvironmentPanel

            SelectEnvironmentPanel = New SelectEnvironmentPanel


            ' Replacing the detecting panel disposes it.
            CurrentControl = SelectEnvironmentPanel

            ButtonOK.Enabled = False

            'tell the UI that the model is not available
            SelectEnvironmentPanel.AllFieldsSpecified.Value = False
            ' The flag is set to False before subscribing so OK starts disabled and only changes
            ' once the panel reports all fields filled.
            SelectEnvironmentPanel.AllFieldsSpecified.ValueChanged.Add(Me, "OnSelectEnvironmentPanelStatusChanged")

            ' The selection model is built from the downloaded installation DataSet;
            ' InstallDirectory holds the root until a choice refines it.
            _ApplicationInstanceSelectionModel = New ApplicationInstanceSelectionModel(InstallationInfoDownloadingModel.DataSet_Installation.Value)
            ApplicationInstanceSelectionModel.InstallDirectory.Value = _RootInstallationPath

            SelectEnvironmentPanel.SetModel(ApplicationInstanceSelectionModel)

            _SelectEnvironmentPresenter = New SelectEnvironmentPresenter(InstallationInfoDownloadingModel)
            ' Lets the presenter push CleanGet changes straight into the discovery strategy
            ' through OnCleanGetChanged.
            AddHandler _SelectEnvironmentPresenter.CleanGetChanged, AddressOf OnCleanGetChanged
            SelectEnvironmentPresenter.SetModel(ApplicationInstanceSelectionModel)

            SelectEnvironmentPresenter.SetView(SelectEnvironmentPanel)

            DataSet_Installation = InstallationInfoDownloadingModel.DataSet_Installation.Value

            ' A single environment row is preselected from its "EnvironmentName" column; a single
            ' version row is handled the same way below and also shown in lblVersion.
            If DataSet_Installation.DataTable_Environment.Rows.Count = 1 Then
                ApplicationInstanceSelectionModel.EnvironmentName.Value = DataSet_Installation.DataTable_Environment.Rows(0).Item("EnvironmentName")
            End If

            If DataSet_Installation.DataTable_Version.Rows.Count = 1 Then
                ApplicationInstanceSelectionModel.VersionName.Value = DataSet_Installation.DataTable_Version.Rows(0).Item("VersionName")
                lblVersion.Text = ApplicationInstanceSelectionModel.VersionName.Value
            End If

            ' With exactly one environment and one version there is nothing to choose, so the
            ' download starts without user input; otherwise the panel waits for the OK button.
            If DataSet_Installation.DataTable_Environment.Rows.Count = 1 AndAlso DataSet_Installation.DataTable_Version.Rows.Count = 1 Then
                ButtonOK.Enabled = False
                OnEnvironmentSelected()
            Else
                SelectEnvironmentPanel.Show()
            End If

        Catch ex As Exception
            ShowErrorAndTerminate(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reached from the OK button or the automatic single-choice path; both require CurrentControl
    ''' to still be the SelectEnvironmentPanel, otherwise the DirectCast throws and the form
    ''' terminates.
    ''' </summary>
    Public Sub OnEnvironmentSelected()

        Try

            ' Set first so status events raised while panels are swapped cannot re-enable OK.
            _DownloadStarted = True

            Dim VersionToShow As String
            ' The panel's own selection wins; when it is empty the model's value, such as an
            ' auto-selected single version, is used.
            If String.IsNullOrEmpty(DirectCast(CurrentControl, SelectEnvironmentPanel).SelectedVersionNumber) Then
                VersionToShow = ApplicationInstanceSelectionModel.VersionName.Value
            Else
                VersionToShow = DirectCast(CurrentControl, SelectEnvironmentPanel).SelectedVersionNumber
            End If

            lblVersion.Text = VersionToShow

            Dim EnvToShow As String

            If String.IsNullOrEmpty(DirectCast(CurrentControl, SelectEnvironmentPanel).SelectedEnvironment) Then
                EnvToShow = ApplicationInstanceSelectionModel.EnvironmentName.Value
            Else
                EnvToShow = DirectCast(CurrentControl, SelectEnvironmentPanel).SelectedEnvironment
            End If

            'here we should be able to start downloading install package
            _FullInstallationPath = ConstructDownloadPath(_RootInstallationPath, EnvToShow,
                                                     VersionToShow)

            ' The storage root becomes root\environment\version; this is the folder later passed
            ' to the launched program as the root folder argument.
            _InstallationInfoDownloadingModel.ResourceDiscoveryStrategy.StorageRootFolder = _FullInstallationPath

            ' Also used as the working directory of the launched program.
            ApplicationInstanceSelectionModel.InstallDirectory.Value = _FullInstallationPath

            ButtonOK.Enabled = False

            _ResourceDownloadModel = New ResourceDownloadModel

            ' The completion handler launches the application, or terminates if an exception is
            ' reported.
            ResourceDownloadModel.OnDownloadCompleted.Add(Me, "OnAlwaysDeliveredResourceListDownloaded")

            Dim DownloadInProgressPanel As New DownloadInProgressPanel

            ' This disposes the selection panel, which is why its selections are read above before
            ' this line.
            CurrentControl = DownloadInProgressPanel

            DownloadInProgressPanel.Show()

            DownloadInProgressPanel.SetModel(ResourceDownloadModel)

            _DownloadInProgressPresenter = New DownloadInProgressPresenter
            DownloadInProgressPresenter.SetModel(ResourceDownloadModel)
            DownloadInProgressPresenter.SetView(DownloadInProgressPanel)

            ' Starts the download that ends in OnAlwaysDeliveredResourceListDownloaded.
            ResourceDownloadModel.DownloadTheListOfAlwaysDeliveredResources(InstallationInfoDownloadingModel, ApplicationInstanceSelectionModel,
                                                                            GlobalMessageDeliveryStrategyContainer.MessageProcessor)
        Catch ex As Exception
            ShowErrorAndTerminate(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Final step: builds the launch command from configuration and the download results, starts it
    ''' and closes the updater.
    ''' </summary>
    Public Sub OnAlwaysDeliveredResourceListDownloaded(exception As Exception)

        Dim MilerelApplicationPath As String

        If exception IsNot Nothing Then
            ShowErrorAndTerminate(exception)
            Exit Sub
        End If

        Try

            ' The program path comes from the "AutoUpdater.ApplicationToExecute" configuration
            ' setting.
            MilerelApplicationPath = GlobalConfigurationSettingsContainer.ConfigurationSettings.GetValue("AutoUpdater.ApplicationToExecute")


            ' Configured parameters come first; each appended argument is one quoted "Key=value"
            ' token whose value is escaped, so a root folder such as C:\A B\ is passed as
            ' "Snaphost.RootFolder=C:\A B\\".
            Dim CommandLineParameters As String = GlobalConfigurationSettingsContainer.ConfigurationSettings.GetValue("AutoUpdater.CommandLineParameters")

            CommandLineParameters = CommandLineParameters & $" ""Snaphost.RootFolder={EscapeArgumentValue(InstallationInfoDownloadingModel.ResourceDiscoveryStrategy.StorageRootFolder)}"""
            CommandLineParameters = CommandLineParameters & $" ""Snaphost.FullRelativeUri={EscapeArgumentValue(ResourceDownloadModel.SnapshotDescriptor.FullRelativeUri)}"""

            CommandLineParameters = CommandLineParameters & $" ""SeatInformation.AssociationName={EscapeArgumentValue(ResourceDownloadModel.SelectedSeat.AssociationName)}"""
            CommandLineParameters = CommandLineParameters & $" ""SeatInformation.EnvironmentName={EscapeArgumentValue(ResourceDownloadModel.SelectedSeat.EnvironmentName)}"""
            CommandLineParameters = CommandLineParameters & $" ""SeatInformation.VersionName={EscapeArgumentValue(ResourceDownloadModel.SelectedSeat.VersionName)}"""
            CommandLineParameters = CommandLineParameters & $" ""SeatInformation.AppTypeName={EscapeArgumentValue(ResourceDownloadModel.SelectedSeat.AppTypeName)}"""

            Dim MilerelLauncherParameters As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo(MilerelApplicationPath, CommandLineParameters)
            ' With no error dialog, a failed start surfaces as an exception and is reported by
            ' ShowErrorAndTerminate.
            MilerelLauncherParameters.ErrorDialog = False

            ' Runs the program from the chosen environment/version folder.
            MilerelLauncherParameters.WorkingDirectory = ApplicationInstanceSelectionModel.InstallDirectory.Value

            System.Diagnostics.Process.Start(MilerelLauncherParameters)

            ' The updater does not wait for the started program; it closes right after starting
            ' it.
            Me.Close()

        Catch ex As Exception
            ShowErrorAndTerminate(ex)
        End Try

    End Sub

    'escapes a value placed inside a quoted command line argument
    Private Shared Function EscapeArgumentValue(value As Object) As String
        ' Nothing becomes an empty string and empty text is returned as is, giving an empty quoted
        ' value.
        Dim Text As String = Convert.ToString(value)
        If String.IsNullOrEmpty(Text) Then Return Text
        ' Follows the Windows command-line quoting rules: backslashes before a quote are doubled
        ' and the quote is escaped, so a\"b becomes a\\\"b.
        Text = Regex.Replace(Text, "(\\*)""", "$1$1\""")
        ' Trailing backslashes are doubled so the closing quote added by the caller is not read as
        ' escaped: C:\dir\ becomes C:\dir\\.
        Return Regex.Replace(Text, "(\\+)$", "$1$1")
    End Function

    ''' <summary>
    ''' Reads from the entry assembly's manifest resources, not this class's assembly, and sets
    ''' Image rather than BackgroundImage.
    ''' </summary>
    Private Sub LoadImageFromResource(ByVal picBox As PictureBox, ByVal ImageName As String)
        ' Resources are looked up with the "Milerel." prefix. When the stream is Nothing, the
        ' picture box is left unchanged.
        Dim s As IO.Stream = System.Reflection.Assembly.GetEntryAssembly().GetManifestResourceStream("Milerel." & ImageName)
        If s IsNot Nothing Then
            Dim CustomBitmap As New Bitmap(s)
            If CustomBitmap IsNot Nothing Then
                picBox.Image = CustomBitmap
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes straight into the discovery strategy so the choice applies to the coming download;
    ''' the _CleanGet field keeps its value from construction.
    ''' </summary>
    Private Sub OnCleanGetChanged(NewValue As Boolean)

        _InstallationInfoDownloadingModel.ResourceDiscoveryStrategy.CleanGet = NewValue

    End Sub
End Class
