Imports TIMSS.Network.Diagnostics

''' <summary>
''' The configuration window, /configure, and the server definition dialog it opens.
''' </summary>
Public Class ConfigurationTests
    Inherits ProgramTest

    ''' <summary>
    ''' Arms a watcher for the next visible server definition dialog, fills in the given server,
    ''' port and name along with the fixed association "A" and type "T", then clicks OK. The caller
    ''' still has to open the dialog afterwards, for example with Ctrl+N. The returned flag tells
    ''' whether the dialog was filled.
    ''' </summary>
    Friend Shared Function FillServer(serverName As String, port As Integer, friendlyName As String) As Func(Of Boolean)
        Return Ui.WhenShown(Of ServerDefinitionDialog)(
            Sub(dialog)
                dialog.ServerName = serverName
                dialog.PortNumber = port
                dialog.FriendlyName = friendlyName
                dialog.Association = "A"
                dialog.ApplicationType = "T"
                Ui.Find(Of Button)(dialog, "btnOK").PerformClick()
            End Sub)
    End Function

    <Fact>
    Public Sub NewServerIsSavedWithCtrlSAndListedAtTheNextStart()
        ' OK's Enabled state is recorded before and after the application type is set. The port is
        ' never set, so the dialog's own default has to satisfy it.
        Dim okEnabled As New List(Of Boolean)
        Dim shown As Func(Of Boolean) = Ui.WhenShown(Of ConfigureAutoUpdater)(
            Sub(configure)
                ' The dialog watcher is armed inside the configuration window's action, before
                ' Ctrl+N opens the dialog, so it is already ticking when the dialog shows.
                Ui.WhenShown(Of ServerDefinitionDialog)(
                    Sub(dialog)
                        Dim ok As Button = Ui.Find(Of Button)(dialog, "btnOK")
                        dialog.ServerName = "localhost"
                        dialog.FriendlyName = "Local"
                        dialog.Association = "A"
                        okEnabled.Add(ok.Enabled)
                        dialog.ApplicationType = "T"
                        okEnabled.Add(ok.Enabled)
                        ok.PerformClick()
                    End Sub)
                Ui.Press(configure, Keys.Control Or Keys.N)
                Ui.Press(configure, Keys.Control Or Keys.S)
                configure.Close()
            End Sub)

        ' /configure opens the configuration window directly instead of the updater.
        Call New AutomaticUpdates().Start(New String() {"/configure"})

        Assert.True(shown())
        ' OK stays disabled until the application type is filled in, even though name, friendly
        ' name and association are already set.
        Assert.Equal({False, True}, okEnabled)
        Dim saved As New MilerelServerDefinitions
        ' A fresh collection loads from the working folder, which proves that Ctrl+S wrote the
        ' entry out; 39081 comes from the dialog's default port.
        saved.Load()
        Assert.Equal("Local -- tcp://localhost:39081", saved(0).ToString())
    End Sub

    <Fact>
    Public Sub EditAndSetAsDefaultChangeTheSelectedEntry()
        Dim servers As New MilerelServerDefinitions
        servers.Add(New MilerelServerDefinition("tcp", "alpha", 39081, "Alpha", "A", "T", True))
        servers.Add(New MilerelServerDefinition("tcp", "beta", 39081, "Beta", "A", "T", False))
        servers.Save()
        Dim edited As String = Nothing
        Dim shown As Func(Of Boolean) = Ui.WhenShown(Of ConfigureAutoUpdater)(
            Sub(configure)
                Dim list As ListBox = Ui.Find(Of ListBox)(configure, "lbServerURIs")
                ' With Beta selected, FillServer prepares the edit and Enter opens the dialog for
                ' the selected entry.
                list.SelectedIndex = 1
                FillServer("beta", 39082, "Beta renamed")
                Ui.Press(configure, Keys.Enter)
                ' Alpha keeps its " - [DEFAULT]" suffix after Beta is edited, so editing an entry
                ' does not move the default.
                edited = list.GetItemText(list.Items(0))
                list.SelectedIndex = 1
                ' The right-button mouse-down is raised on the list before the context menu is
                ' shown at the same point. Clicking the menu's first item then makes Beta the
                ' default, as the saved result below shows.
                Ui.Raise(list, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 10, 20, 0))
                list.ContextMenuStrip.Show(list, 10, 20)
                list.ContextMenuStrip.Items(0).PerformClick()
                ' Save is clicked before Close, so the window has nothing unsaved left to ask
                ' about.
                Ui.Find(Of Button)(configure, "btnSave").PerformClick()
                configure.Close()
            End Sub)

        Call New AutomaticUpdates().Start(New String() {"/configure"})

        Assert.True(shown())
        Assert.Equal("Alpha -- tcp://alpha:39081 - [DEFAULT]", edited)
        Dim saved As New MilerelServerDefinitions
        saved.Load()
        Assert.Equal("Alpha -- tcp://alpha:39081", saved(0).ToString())
        ' ToString appends " - [DEFAULT]" only for the default entry, which after saving is Beta
        ' with its edited name and port.
        Assert.Equal("Beta renamed -- tcp://beta:39082 - [DEFAULT]", saved(1).ToString())
    End Sub

    <Fact>
    Public Sub DeleteAndClosingWithUnsavedChangesAskFirst()
        Dim servers As New MilerelServerDefinitions
        servers.Add(New MilerelServerDefinition("tcp", "alpha", 39081, "Alpha", "A", "T", False))
        servers.Add(New MilerelServerDefinition("tcp", "beta", 39081, "Beta", "A", "T", False))
        servers.Save()
        Dim questions As New List(Of String)
        Dim shown As Func(Of Boolean) = Ui.WhenShown(Of ConfigureAutoUpdater)(
            Sub(configure)
                ' Each answer watcher is armed before the Delete that opens the question. "No"
                ' keeps Alpha, so the second Delete asks about Alpha again, and "Yes" removes it.
                Dim answer As Func(Of String) = Ui.AnswerMessageBox("No")
                Ui.Press(configure, Keys.Delete)
                questions.Add(answer())
                answer = Ui.AnswerMessageBox("Yes")
                Ui.Press(configure, Keys.Delete)
                questions.Add(answer())
                ' Neither the first visit to the configuration tab nor its Save forgets the deletion.
                Ui.Find(Of TabControl)(configure, "tabMain").SelectedIndex = 1
                ' The diagnostics Save on that tab does not count as saving the server list.
                Ui.Find(Of Button)(configure, "btnSaveDiagnostics").PerformClick()
                answer = Ui.AnswerMessageBox("Yes")
                ' Escape with the deletion unsaved asks "Save Changes?", and "Yes" writes the list
                ' that now holds only Beta.
                Ui.Press(configure, Keys.Escape)
                questions.Add(answer())
            End Sub)

        Call New AutomaticUpdates().Start(New String() {"/configure"})

        Assert.True(shown())
        Assert.Equal({"Remove Alpha -- tcp://alpha:39081?", "Remove Alpha -- tcp://alpha:39081?", "Save Changes?"}, questions)
        Dim saved As New MilerelServerDefinitions
        saved.Load()
        ' Single throws if more than one entry was saved, so Alpha must be gone.
        Assert.Equal("Beta", saved.Cast(Of MilerelServerDefinition)().Single().FriendlyName)
    End Sub

    <Fact>
    Public Sub AutomaticUpdatesTabShowsAndSavesTheConfigurationFile()
        ' The configuration file is written into the empty working folder before Start. It sets
        ' the mail server and leaves MailTo and InstallPathRoot empty.
        File.WriteAllText("Milerel.exe.config",
            "<configuration><appSettings><add key=""Diagnostics.MailServer"" value=""smtp.example.test"" /><add key=""Diagnostics.MailTo"" value="""" />" &
            "<add key=""InstallPathRoot"" value="""" /></appSettings></configuration>")
        Dim mailServer As String = Nothing
        Dim question As String = Nothing
        Dim shown As Func(Of Boolean) = Ui.WhenShown(Of ConfigureAutoUpdater)(
            Sub(configure)
                ' Index 1 is the tab that shows the configuration file's settings.
                Ui.Find(Of TabControl)(configure, "tabMain").SelectedIndex = 1
                mailServer = Ui.Find(Of TextBox)(configure, "txtSMTPServer").Text
                Dim save As Button = Ui.Find(Of Button)(configure, "btnSaveDiagnostics")
                ' The box gets the focus, its text changes, and the focus then moves on to Save,
                ' as when a user types into it and leaves.
                Ui.Find(Of TextBox)(configure, "txtMailTo").Focus()
                Ui.Find(Of TextBox)(configure, "txtMailTo").Text = "support@example.test"
                save.Focus()
                ' Browse sets the path the same way, without the box ever having the focus.
                Ui.Find(Of TextBox)(configure, "txtDownloadRootPath").Text = "/srv/milerel"
                ' Ctrl+S saves the server list only, so closing still asks.
                Dim answer As Func(Of String) = Ui.AnswerMessageBox("Cancel")
                Ui.Press(configure, Keys.Control Or Keys.S)
                ' Close asks because the settings changed, and "Cancel" keeps the window open for
                ' the Save click and the second Close.
                configure.Close()
                question = answer()
                save.PerformClick()
                configure.Close()
            End Sub)

        Call New AutomaticUpdates().Start(New String() {"/configure"})

        Assert.True(shown())
        Assert.Equal("smtp.example.test", mailServer)
        Assert.Equal("Save Changes?", question)
        Dim saved As String = File.ReadAllText("Milerel.exe.config")
        ' Only the changed values are written, and a key that the file never had, such as
        ' Diagnostics.MailFrom, is not added.
        Assert.Contains("key=""Diagnostics.MailTo"" value=""support@example.test""", saved)
        Assert.Contains("key=""InstallPathRoot"" value=""/srv/milerel""", saved)
        Assert.DoesNotContain("Diagnostics.MailFrom", saved)
    End Sub

    <Fact>
    Public Sub PingServerPingsTheNamedHost()
        ' The dialog is shown on its own, without starting the program, and PingServerDialog is
        ' expected to open from its button.
        Dim dialog As New ServerDefinitionDialog With {.ServerName = "localhost"}
        dialog.Show()
        Dim result As String = Nothing
        Dim shown As Func(Of Boolean) = Ui.WhenShown(Of PingServerDialog)(
            Sub(ping)
                result = Ui.Find(Of TextBox)(ping, "txtOutput").Text
                ping.Close()
            End Sub)

        ' The ping watcher is armed before the click, so the output is read while the ping window
        ' is open.
        Ui.Find(Of Button)(dialog, "btnPingServer").PerformClick()
        dialog.Close()

        Assert.True(shown())
        ' "Reply from" is expected in the text of a real ping to localhost.
        Assert.Contains("Reply from", result)
    End Sub

    <Fact>
    Public Sub ServerDefinitionsReplaceTheSameServerAndKeepOneDefault()
        Dim servers As New MilerelServerDefinitions
        servers.Add(New MilerelServerDefinition("tcp", "alpha", 39081, "Alpha", "A", "T", True))
        Dim beta As New MilerelServerDefinition("tcp", "beta", 39081, "Beta", "A", "T", False)
        servers.Add(beta)
        ' This entry differs from the first only in the case of the host, so it replaces Alpha in
        ' place at index 0 instead of being added.
        servers.Add(New MilerelServerDefinition("tcp", "ALPHA", 39081, "Alpha again", "A", "T", True))

        beta.DefaultServerEntry = True
        ' SetDefaultServerDefinition clears the default flag on the other entries, including the
        ' one that has just replaced Alpha.
        servers.SetDefaultServerDefinition(beta)

        Assert.Equal(2, servers.Count)
        Assert.Equal("Alpha again", servers(0).FriendlyName)
        Assert.False(servers(0).DefaultServerEntry)
        ' Lookup by URI ignores case in the scheme and host, but a different scheme finds nothing.
        Assert.Same(beta, servers("TCP://Beta:39081"))
        Assert.Null(servers("http://beta:39081"))
    End Sub
End Class
