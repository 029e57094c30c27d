Imports TIMSS.CommunicationLayer.Deployment
Imports TIMSS.ExecutionEnvironment
Imports TIMSS.ExecutionEnvironment.Security
Imports TIMSS.CommunicationLayer
Imports TIMSS.Messaging.ClientSideImplementation
Imports TIMSS.Messaging.Delivery

''' <summary>
''' Picks the application server for the updater and opens the matching window. All switch values
''' are Shared, so they persist across instances and across calls to Start.
''' </summary>
<Serializable()> Public Class AutomaticUpdates
    ''' <summary>
    ''' Appended after a slash to the chosen server URI. For example, a server URI of X gives
    ''' X/MessagingService.rem as the messaging address.
    ''' </summary>
    Const C_MESSAGINGSVC_URI_NAME As String = "MessagingService.rem"

    ''' <summary>
    ''' Matched as a prefix, so any argument beginning with "/configure" sets it. The other flag
    ''' switches must equal the argument exactly, apart from case.
    ''' </summary>
    Public Const C_CONFIGURE_COMMANDLINEPARAMETER As String = "/configure"
    Public Const C_GENERATEMANIFEST_COMMANDLINEPARAMETER As String = "/generatemanifest"
    Public Const C_SETNETWORKUPDATELOCATION_COMMANDLINEPARAMETER As String = "/setnetworkupdatelocation"
    ''' <summary>
    ''' The switches ending in "=" are prefix switches whose value is everything after the equals
    ''' sign. For example, "/ApplicationServer=abc" matches without regard to case, and
    ''' Substring(19) yields "abc" with its case kept.
    ''' </summary>
    Public Const C_APPSERVERURI_COMMANDLINEPARAMETER As String = "/applicationserver="
    Public Const C_ASSOCIATION_COMMANDLINEPARAMETER As String = "/association="
    Public Const C_APPLICATIONTYPE_COMMANDLINEPARAMETER As String = "/applicationtype="
    Public Const C_HELP_1_COMMANDLINEPARAMETER As String = "/help"
    Public Const C_HELP_2_COMMANDLINEPARAMETER As String = "/?"
    Public Const C_CLEAN_GET_COMMANDLINEPARAMETER As String = "/cleanget"
    Private Shared _GenerateManifest As Boolean
    Private Shared _Configure As Boolean
    Private Shared _Help As Boolean
    Private Shared _ShowDynamicProductBrandingImages As Boolean
    Private Shared _CleanGet As Boolean

    Private Shared _ApplicationServerURI As String
    Private Shared _Association As String
    Private Shared _ApplicationType As String

    ''' <summary>
    ''' Reloaded on every call to Start. Entries are read both by position and by server URI.
    ''' </summary>
    Private Shared _MilerelAppServers As MilerelServerDefinitions

    ''' <summary>
    ''' Start runs in a fixed order: parse the switches, show any help or configure window, load the
    ''' saved server entries, then choose a server and open AutoUpdater. The server comes from the
    ''' command line, or else from the saved entries. Every path that opens AutoUpdater first points
    ''' the global message processor at that server.
    ''' </summary>
    Public Sub Start(Args() As String)
        Dim showAutoUpdater As Boolean
        Try
            _ShowDynamicProductBrandingImages = False
        Catch ex As Exception
            _ShowDynamicProductBrandingImages = False
        End Try

        ' Cleared by help or configure. It is only tested once, by the If below that loads the
        ' environment.
        showAutoUpdater = True

        'Process any command line args.
        ProcessCommandArgs(Args)
        ' Application.Run blocks until the window closes. Help and configure therefore run one
        ' after the other when both are given, and neither opens the updater.
        If _Help Then
            showAutoUpdater = False
            Application.Run(New CommandLineHelp)

        End If
        If _Configure Then
            showAutoUpdater = False
            Application.Run(New ConfigureAutoUpdater)
        End If

        ' Loaded after the help and configure windows have closed, so entries saved in the
        ' configure window are included.
        _MilerelAppServers = New MilerelServerDefinitions
        _MilerelAppServers.Load()
        If showAutoUpdater = True Then
            ' Done before any dialog or updater window is created, and only when the updater may
            ' open.
            SecureAssemblyLoadingUtility.SecureAssemblyLoadingStrategy = New DummyAssemblyLoadingStrategy()
            SetUpEnvironmentUtility.SetUp()

            If String.IsNullOrEmpty(_ApplicationServerURI) Then

                ' These are separate If blocks, not ElseIf, so Count is tested again after the
                ' configure window closes.
                If _MilerelAppServers.Count = 0 Then
                    'Create a Milerel AppServer
                    showAutoUpdater = False
                    ' Clearing showAutoUpdater here does not stop the blocks below, because the
                    ' flag is only tested by the enclosing If. If the user saves exactly one
                    ' server, the updater still opens after this window closes.
                    Application.Run(New ConfigureAutoUpdater(ConfigureAutoUpdater.INITIAL_TAB.AppServers))
                    _MilerelAppServers.Load()
                End If
                If _MilerelAppServers.Count = 1 Then
                    ' With no server given on the command line, the single saved entry supplies
                    ' all three values. It overwrites any /association= or /applicationtype=
                    ' values that were given.
                    _ApplicationServerURI = _MilerelAppServers.Item(0).FullyQualifiedURI
                    _Association = _MilerelAppServers.Item(0).Association
                    _ApplicationType = _MilerelAppServers.Item(0).ApplicationType
                    ' Set before Application.Run, so the updater starts with the processor already
                    ' aimed at the chosen server.
                    GlobalMessageDeliveryStrategyContainer.MessageProcessor = New SimpleMessageDeliveryStrategy(String.Concat(_ApplicationServerURI, "/", C_MESSAGINGSVC_URI_NAME))
                    Application.Run(New AutoUpdater(_Association, _ApplicationType, _ApplicationServerURI, _ShowDynamicProductBrandingImages, _CleanGet))
                End If
                If _MilerelAppServers.Count > 1 Then
                    Dim ChooseAppServerDialog As New ChooseApplicationServerDialog(_MilerelAppServers)
                    ' If the dialog is cancelled, no updater window opens.
                    If ChooseAppServerDialog.ShowDialog() = DialogResult.OK Then
                        _ApplicationServerURI = ChooseAppServerDialog.SelectedApplicationServer
                        ' The selected URI is the key used to find the saved entry.
                        _Association = _MilerelAppServers.Item(_ApplicationServerURI).Association
                        _ApplicationType = _MilerelAppServers.Item(_ApplicationServerURI).ApplicationType
                        GlobalMessageDeliveryStrategyContainer.MessageProcessor = New SimpleMessageDeliveryStrategy(String.Concat(_ApplicationServerURI, "/", C_MESSAGINGSVC_URI_NAME))
                        Application.Run(New AutoUpdater(_Association, _ApplicationType, _ApplicationServerURI, _ShowDynamicProductBrandingImages, _CleanGet))
                    End If
                    ' Runs whether the dialog was accepted or cancelled. When accepted, it runs
                    ' only after the updater window has closed.
                    ChooseAppServerDialog.Dispose()
                End If
            Else
                ' A server given on the command line needs both the association and the
                ' application type. Saved entries are not consulted to fill them in.
                If String.IsNullOrEmpty(_Association) OrElse String.IsNullOrEmpty(_ApplicationType) Then
                    ' Dim (4) makes five elements. Only indexes 0 to 3 are filled, and only those
                    ' are used by the format string.
                    Dim messageStrings(4) As String
                    messageStrings(0) = C_APPSERVERURI_COMMANDLINEPARAMETER
                    messageStrings(1) = C_ASSOCIATION_COMMANDLINEPARAMETER
                    messageStrings(2) = C_APPLICATIONTYPE_COMMANDLINEPARAMETER
                    messageStrings(3) = Environment.NewLine
                    ' In this message, {0} to {2} are the switch names and {3} is a line break.
                    MessageBox.Show(String.Format("When using the {0} command line parameter you must also specify the following command line parameters. {3}{1} {3}{2}{3}", messageStrings))
                Else
                    ' Reached only when all three values came from the command line. They are used
                    ' as given.
                    GlobalMessageDeliveryStrategyContainer.MessageProcessor = New SimpleMessageDeliveryStrategy(String.Concat(_ApplicationServerURI, "/", C_MESSAGINGSVC_URI_NAME))
                    Application.Run(New AutoUpdater(_Association, _ApplicationType, _ApplicationServerURI, _ShowDynamicProductBrandingImages, _CleanGet))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each argument is lowercased and compared with the switches in order, and at most one switch
    ''' is set per argument. Value switches are tested first, and unrecognised arguments are
    ''' ignored. If a value switch is repeated, the last one wins, and flags stay set once set.
    ''' </summary>
    Private Sub ProcessCommandArgs(CommandArgs() As String)
        Dim commandArg As String
        For Each commandArg In CommandArgs
            If commandArg.ToLower.StartsWith(C_APPSERVERURI_COMMANDLINEPARAMETER.ToLower) Then
                _ApplicationServerURI = commandArg.Substring(C_APPSERVERURI_COMMANDLINEPARAMETER.Length)
            ElseIf commandArg.ToLower.StartsWith(C_ASSOCIATION_COMMANDLINEPARAMETER.ToLower) Then
                _Association = commandArg.Substring(C_ASSOCIATION_COMMANDLINEPARAMETER.Length)
            ElseIf commandArg.ToLower.StartsWith(C_APPLICATIONTYPE_COMMANDLINEPARAMETER.ToLower) Then
                _ApplicationType = commandArg.Substring(C_APPLICATIONTYPE_COMMANDLINEPARAMETER.Length)
            ElseIf commandArg.ToLower.StartsWith(C_CONFIGURE_COMMANDLINEPARAMETER.ToLower) Then
                _Configure = True
            ElseIf commandArg.ToLower = C_GENERATEMANIFEST_COMMANDLINEPARAMETER.ToLower Then
                _GenerateManifest = True
            ElseIf commandArg.ToLower() = C_HELP_1_COMMANDLINEPARAMETER.ToLower() OrElse commandArg.ToLower() = C_HELP_2_COMMANDLINEPARAMETER.ToLower() Then
                _Help = True
            ElseIf commandArg.ToLower() = C_CLEAN_GET_COMMANDLINEPARAMETER.ToLower() Then
                ' Passed unchanged to every AutoUpdater that Start opens.
                _CleanGet = True
            End If
        Next
    End Sub

End Class
