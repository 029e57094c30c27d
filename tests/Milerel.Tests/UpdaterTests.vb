Imports System.Collections.Specialized
Imports System.Diagnostics
Imports Milerel.AutoUpdating.Models
Imports TIMSS.ApplicationSettings
Imports TIMSS.LayeredConfiguration
Imports TIMSS.Messaging.ClientSideImplementation
Imports TIMSS.Messaging.Delivery

''' <summary>
''' The updater window against the stand-in application server: the selection, the download of
''' the release files into the install folder, and the start of the configured application.
''' </summary>
Public Class UpdaterTests
    Inherits ProgramTest

    ''' <summary>
    ''' Both paths lie below WorkFolder, so ProgramTest.Dispose removes them with it.
    ''' </summary>
    Private ReadOnly _ConfigurationRoot As String = Path.Combine(Me.WorkFolder, "config")
    ''' <summary>
    ''' The launched script writes this file, and its presence is how the tests know the application
    ''' was started.
    ''' </summary>
    Private ReadOnly _Launched As String = Path.Combine(Me.WorkFolder, "launched.txt")

    Public Sub New()
        ' The install root falls back to the user's application data folder, here a folder of the test.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Me._ConfigurationRoot)
        ' The script writes its working directory and then each argument on a line of its own into
        ' a .part file. mv then renames it, so the file appears only once it is complete and
        ' File.Exists never sees half-written output.
        Dim program As String = Path.Combine(Me.WorkFolder, "launched.sh")
        File.WriteAllText(program, $"#!/bin/sh{vbLf}{{ pwd; for a in ""$@""; do echo ""$a""; done; }} > ""{Me._Launched}.part"" && mv ""{Me._Launched}.part"" ""{Me._Launched}""{vbLf}")
        ' chmod is needed because WriteAllText creates the script without the execute bit.
        Process.Start("chmod", $"+x ""{program}""").WaitForExit()
        ' The program starts the configured script with "--first" ahead of its own arguments, as
        ' the argument list checked below shows.
        GlobalConfigurationSettingsContainer.ConfigurationSettings = New ConfigurationFileSettings(
            New NameValueCollection From {{"AutoUpdater.ApplicationToExecute", program}, {"AutoUpdater.CommandLineParameters", "--first"}})
    End Sub

    ''' <summary>
    ''' A data folder with a single environment that has a single version.
    ''' </summary>
    Private Function SingleReleaseData() As String
        Dim data As String = Path.Combine(Me.WorkFolder, "data")
        ' The layout is environment folder, then version folder, then the release files, with a
        ' bin subfolder.
        Directory.CreateDirectory(Path.Combine(data, "Production", "7.1.0", "bin"))
        File.WriteAllText(Path.Combine(data, "Production", "7.1.0", "Release.txt"), "Milerel360 7.1.0")
        File.WriteAllText(Path.Combine(data, "Production", "7.1.0", "bin", "Settings.txt"), "Environment=Production")
        ' Data.bin holds 70000 bytes running 0 to 250 and repeating.
        File.WriteAllBytes(Path.Combine(data, "Production", "7.1.0", "bin", "Data.bin"), Enumerable.Range(0, 70000).Select(Function(i) CByte(i Mod 251)).ToArray())
        Dim installation As New TIMSS.DataSet_Installation
        ' The environment, version and application instance rows name Production, 7.1.0 and A/T,
        ' which match the switches that RunUpdater passes.
        installation.DataTable_Environment.Rows.Add(1, "Production", "Live")
        installation.DataTable_Version.Rows.Add(1, "7.1.0", "Current release")
        installation.DataTable_AppInstance.Rows.Add("A", "T")
        installation.WriteXml(Path.Combine(data, "Installation.xml"))
        Return data
    End Function

    ''' <summary>
    ''' Starts the program for the server, and gives back the launched application's folder and
    ''' arguments. Any message box fails the run.
    ''' </summary>
    Private Function RunUpdater(server As StandInServer, ParamArray switches() As String) As String()
        ' Any message box is answered OK and its text is kept, so a null result means that none
        ' was shown during the run.
        Dim failure As Func(Of String) = Ui.AnswerMessageBox("OK")
        ' The old marker is deleted so that the wait below sees only this run's launch.
        File.Delete(Me._Launched)
        Call New AutomaticUpdates().Start(New String() {"/applicationserver=" & server.Uri, "/association=A", "/applicationtype=T"}.Concat(switches).ToArray())
        Assert.Null(failure())
        ' Reading starts only once the marker exists, and the rename in the script ensures it is
        ' complete by then.
        Ui.WaitUntil(Function() File.Exists(Me._Launched))
        Return File.ReadAllLines(Me._Launched)
    End Function

    ''' <summary>
    ''' The names of the files that the last updater window asked the server for.
    ''' </summary>
    Private Shared Function Fetched() As String()
        ' MVPEvent.MainForm holds the updater of the most recent start, since ProgramTest clears
        ' it for each test.
        Dim updater As AutoUpdater = DirectCast(MVP.Core.MVPEvent.MainForm, AutoUpdater)
        ' The names are sorted ordinally so the comparisons do not depend on the order in which
        ' the model asked for them.
        Return DirectCast(updater.ResourceDownloadModel.ResourceNames.Value, String()).OrderBy(Function(name) name, StringComparer.Ordinal).ToArray()
    End Function

    Private Shared Sub AssertSameFiles(expectedFolder As String, actualFolder As String)
        For Each expected As String In Directory.GetFiles(expectedFolder, "*", SearchOption.AllDirectories)
            ' Each expected file's relative path comes from removing the folder prefix and its
            ' separator, and the bytes must match. Extra files in the actual folder are not
            ' checked.
            Assert.Equal(File.ReadAllBytes(expected), File.ReadAllBytes(Path.Combine(actualFolder, expected.Substring(expectedFolder.Length + 1))))
        Next
    End Sub

    <Fact>
    Public Sub SelectionShowsTheServersEnvironmentsAndVersions()
        Dim seen As New List(Of String)
        Using server As New StandInServer(Me.ExampleData)
            Dim shown As Func(Of Boolean) = Ui.WhenShown(Of AutoUpdater)(
                Sub(updater)
                    Ui.WaitUntil(Function() TypeOf updater.CurrentControl Is SelectEnvironmentPanel)
                    Dim panel As Control = updater.CurrentControl
                    Dim environments As ComboBox = Ui.Find(Of ComboBox)(panel, "ComboBox_Environments")
                    Dim versions As ComboBox = Ui.Find(Of ComboBox)(panel, "ComboBox_Versions")
                    Dim ok As Button = Ui.Find(Of Button)(updater, "ButtonOK")
                    ' The first entry records the environment list and OK's state before anything
                    ' is chosen.
                    seen.Add($"{String.Join(",", environments.Items.Cast(Of Object))} {ok.Enabled}")
                    environments.SelectedIndex = 1
                    ' Choosing Training shows its description and versions and enables the
                    ' versions box, while OK stays disabled until a version is picked.
                    seen.Add($"{Ui.Find(Of TextBox)(panel, "TextBox_EnvironmentDescription").Text}: {String.Join(",", versions.Items.Cast(Of Object))} {versions.Enabled} {ok.Enabled}")
                    versions.SelectedIndex = 1
                    seen.Add($"{Ui.Find(Of TextBox)(panel, "TextBox_VersionDescription").Text} {ok.Enabled}")
                    ' Going back to Production, whose only version is 7.1.0, selects that version,
                    ' disables the versions box and enables OK.
                    environments.SelectedIndex = 0
                    seen.Add($"{versions.Text} {versions.Enabled} {ok.Enabled}")
                    seen.Add(Ui.Find(Of Label)(panel, "lblInstallPathRoot").Text)
                    updater.Close()
                End Sub)

            Call New AutomaticUpdates().Start(New String() {"/applicationserver=" & server.Uri, "/association=A", "/applicationtype=T"})

            Assert.True(shown())
        End Using
        Assert.Equal({"Production,Training False", "Training copy, refreshed weekly: 7.2.0,7.3.0 True False", "Preview release True", "7.1.0 False True"}, seen.Take(4))
        ' The install root label starts below XDG_CONFIG_HOME, which the constructor set.
        Assert.StartsWith(Me._ConfigurationRoot, seen(4))
    End Sub

    <Fact>
    Public Sub ChosenServerOpensTheUpdater()
        Using server As New StandInServer(Me.ExampleData)
            Dim servers As New MilerelServerDefinitions
            servers.Add(New MilerelServerDefinition("tcp", "localhost", StandInServer.FreePort(), "Elsewhere", "A", "T", True))
            servers.Add(New MilerelServerDefinition("tcp", "localhost", server.Port, "Stand-in", "A", "T", False))
            servers.Save()
            Ui.WhenShown(Of ChooseApplicationServerDialog)(
                Sub(dialog)
                    Ui.Find(Of ComboBox)(dialog, "cboAppServers").SelectedIndex = 1
                    Ui.Find(Of Button)(dialog, "btnOK").PerformClick()
                End Sub)
            ' No message box may appear, which proves the unreachable default was never contacted.
            Dim failure As Func(Of String) = Ui.AnswerMessageBox("OK")
            Dim selection As Boolean = False
            Ui.WhenShown(Of AutoUpdater)(
                Sub(updater)
                    ' The wait also ends if the window is disposed, so a failed connection ends
                    ' the wait instead of running into the timeout.
                    Ui.WaitUntil(Function() TypeOf updater.CurrentControl Is SelectEnvironmentPanel OrElse updater.IsDisposed)
                    selection = TypeOf updater.CurrentControl Is SelectEnvironmentPanel
                    updater.Close()
                End Sub)

            Call New AutomaticUpdates().Start(New String() {})

            Assert.Null(failure())
            Assert.True(selection)
        End Using
    End Sub

    <Fact>
    Public Sub RefusedConnectionIsReportedAndTheWindowCloses()
        ' Nothing listens on a fresh free port, so the connection is refused.
        Dim uri As String = $"tcp://localhost:{StandInServer.FreePort()}"
        Dim message As Func(Of String) = Ui.AnswerMessageBox("OK")

        Call New AutomaticUpdates().Start(New String() {"/applicationserver=" & uri, "/association=A", "/applicationtype=T"})

        ' The message names the URI exactly as it was given in the switch.
        Assert.Equal($"The Remote Server {uri} refused the connection.", message())
    End Sub

    <Fact>
    Public Sub DownloadFillsTheInstallFolderStartsTheApplicationAndLaterFetchesOnlyWhatChanged()
        Dim data As String = Me.SingleReleaseData()
        Using server As New StandInServer(data)
            Dim launched As String() = Me.RunUpdater(server)

            ' The script's first line is its working directory, so the application starts in the
            ' install folder.
            Dim folder As String = launched(0)
            Assert.StartsWith(Me._ConfigurationRoot, folder)
            Assert.EndsWith(Path.Combine("Production", "7.1.0"), folder)
            ' After the configured "--first", the program passes the root folder twice, then the
            ' association, environment, version and application type.
            Assert.Equal({"--first", "Snaphost.RootFolder=" & folder, "Snaphost.FullRelativeUri=" & folder, "SeatInformation.AssociationName=A",
                          "SeatInformation.EnvironmentName=Production", "SeatInformation.VersionName=7.1.0", "SeatInformation.AppTypeName=T"}, launched.Skip(1))
            AssertSameFiles(Path.Combine(data, "Production", "7.1.0"), folder)

            ' One file is changed and one deleted, while Data.bin is left alone.
            File.WriteAllText(Path.Combine(folder, "Release.txt"), "changed here")
            File.Delete(Path.Combine(folder, "bin", "Settings.txt"))
            Me.RunUpdater(server)

            ' Only the two changed files are fetched again, named relative to the version folder
            ' with forward slashes.
            Assert.Equal({"Release.txt", "bin/Settings.txt"}, Fetched())
            AssertSameFiles(Path.Combine(data, "Production", "7.1.0"), folder)

            Me.RunUpdater(server)

            ' With the folder already matching the release, the third run fetches nothing.
            Assert.Empty(Fetched())
        End Using
    End Sub

    <Fact>
    Public Sub CleanGetFetchesEveryFileAgain()
        Using server As New StandInServer(Me.SingleReleaseData())
            Me.RunUpdater(server)

            Me.RunUpdater(server, "/cleanget")

            ' /cleanget fetches all three files even though the first run already placed them.
            Assert.Equal({"Release.txt", "bin/Data.bin", "bin/Settings.txt"}, Fetched())
        End Using
    End Sub

    <Fact>
    Public Sub DownloadAllFilesBoxFetchesEveryFileAgain()
        Using server As New StandInServer(Me.ExampleData)
            ' The first run installs the release normally, and the second ticks the box before OK.
            For Each downloadAll As Boolean In {False, True}
                Ui.WhenShown(Of AutoUpdater)(
                    Sub(updater)
                        Ui.WaitUntil(Function() TypeOf updater.CurrentControl Is SelectEnvironmentPanel)
                        Dim panel As Control = updater.CurrentControl
                        Ui.Find(Of ComboBox)(panel, "ComboBox_Environments").SelectedIndex = 0
                        ' OnClick is raised, as a user's click does, rather than setting Checked
                        ' directly.
                        If downloadAll Then Ui.Raise(Ui.Find(Of CheckBox)(panel, "CheckBox_CleanGet"), "OnClick", EventArgs.Empty)
                        Ui.Find(Of Button)(updater, "ButtonOK").PerformClick()
                    End Sub)
                ' The marker is deleted each time round so that each wait sees its own run's
                ' launch.
                File.Delete(Me._Launched)

                Call New AutomaticUpdates().Start(New String() {"/applicationserver=" & server.Uri, "/association=A", "/applicationtype=T"})
                Ui.WaitUntil(Function() File.Exists(Me._Launched))
            Next

            ' The second run's list covers the whole release, although the first run had already
            ' installed it.
            Assert.Equal({"Release.txt", "bin/Settings.txt"}, Fetched())
        End Using
    End Sub

    <Fact>
    Public Sub SmallRecommendedRequestSizeFetchesInSeveralRequests()
        ' A recommended request size of "1" goes through LinkedSettingStorage, not through
        ' ConfigurationSettings.
        GlobalSettingStorageContainer.LinkedSettingStorage = New ConfigurationFileSettings(New NameValueCollection From {{"AutoUpdater.RecommendedRequestSize", "1"}})
        Dim data As String = Me.SingleReleaseData()
        Using server As New StandInServer(data)
            Dim folder As String = Me.RunUpdater(server)(0)

            ' The server prints one line for each request, and three DownloadResourceRequest lines
            ' are expected for the three files of the release.
            Ui.WaitUntil(Function() server.Output.Count(Function(line) line.EndsWith("DownloadResourceRequest")) = 3, 5000)
            AssertSameFiles(Path.Combine(data, "Production", "7.1.0"), folder)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadFromAStoppedServerIsReportedAndTheWindowCloses()
        Dim uri As String = Nothing
        Using server As New StandInServer(Me.ExampleData)
            uri = server.Uri
            Ui.WhenShown(Of AutoUpdater)(
                Sub(updater)
                    Ui.WaitUntil(Function() TypeOf updater.CurrentControl Is SelectEnvironmentPanel)
                    Ui.Find(Of ComboBox)(updater.CurrentControl, "ComboBox_Environments").SelectedIndex = 0
                    ' The server is stopped after the selection has loaded but before OK starts
                    ' the download.
                    server.Dispose()
                    Ui.Find(Of Button)(updater, "ButtonOK").PerformClick()
                End Sub)
            Dim message As Func(Of String) = Ui.AnswerMessageBox("OK")

            Call New AutomaticUpdates().Start(New String() {"/applicationserver=" & uri, "/association=A", "/applicationtype=T"})

            ' The same refused-connection message is expected as for a server that never ran, and
            ' nothing is launched.
            Assert.Equal($"The Remote Server {uri} refused the connection.", message())
            Assert.False(File.Exists(Me._Launched))
        End Using
    End Sub

    ''' <summary>
    ''' Told by the model when its download ends.
    ''' </summary>
    Public Class DownloadWatcher
        ''' <summary>
        ''' Public fields that the test loop polls; the model calls OnDownloadCompleted when its
        ''' download ends.
        ''' </summary>
        Public Completed As Boolean
        Public Failure As Exception

        Public Sub OnDownloadCompleted(exception As Exception)
            ' Failure is stored before Completed, so a wait that checks only Completed finds
            ' Failure already set.
            Me.Failure = exception
            Me.Completed = True
        End Sub
    End Class

    <Fact>
    Public Sub ManualDriverRunsTheModelsAgainstTheGlobalMessageProcessor()
        Dim data As String = Path.Combine(Me.WorkFolder, "data")
        ' A separate data folder is built with one environment, one version and a single file, for
        ' the Association1/PLATFORM instance.
        Directory.CreateDirectory(Path.Combine(data, "Environment1", "7.0.0.0"))
        File.WriteAllText(Path.Combine(data, "Environment1", "7.0.0.0", "Release.txt"), "Platform 7.0.0.0")
        Dim installation As New TIMSS.DataSet_Installation
        installation.DataTable_Environment.Rows.Add(1, "Environment1", "First")
        installation.DataTable_Version.Rows.Add(1, "7.0.0.0", "Platform")
        installation.DataTable_AppInstance.Rows.Add("Association1", "PLATFORM")
        installation.WriteXml(Path.Combine(data, "Installation.xml"))
        Using server As New StandInServer(data)
            ' The models find the server only through this global message processor, at the
            ' server's URI followed by "/MessagingService.rem".
            GlobalMessageDeliveryStrategyContainer.MessageProcessor = New SimpleMessageDeliveryStrategy(server.Uri & "/MessagingService.rem")
            Dim driver As New UnitTests
            Dim watcher As New DownloadWatcher
            ' The handler is registered by its method name, so it has to be a public method of
            ' DownloadWatcher.
            driver.ResourceDownloadModel.OnDownloadCompleted.Add(watcher, "OnDownloadCompleted")

            driver.RunMe()
            Ui.WaitUntil(Function() watcher.Completed)

            ' On failure, the assertion message carries the exception together with everything the
            ' server printed.
            Assert.True(watcher.Failure Is Nothing, $"{watcher.Failure}{vbLf}{String.Join(vbLf, server.Output)}")
            ' The only file is Release.txt, so the bytes downloaded equal the length of its text.
            Assert.Equal("Platform 7.0.0.0".Length, CInt(driver.ResourceDownloadModel.CurrentlyDownloaded.Value))

            ' The install directory lies below the storage root, and what landed there is not fetched again.
            watcher.Completed = False
            ' Calling the handler again with Nothing repeats the download step against what is
            ' already installed.
            driver.OnInstallationInfoDownloaded(driver.InstallationInfoDownloadingModel, Nothing)
            Ui.WaitUntil(Function() watcher.Completed)

            ' Nothing is asked for, since the file from the first run is already in place.
            Assert.Empty(DirectCast(driver.ResourceDownloadModel.ResourceNames.Value, String()))
        End Using
    End Sub
End Class
