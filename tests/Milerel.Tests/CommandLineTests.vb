''' <summary>
''' What the program does with its switches, started as a user starts it.
''' </summary>
Public Class CommandLineTests
    Inherits ProgramTest

    <Fact>
    Public Sub HelpListsEverySwitchAndClosesOnEscape()
        ' syntax stays Nothing unless the help window appears, so a missing window fails at the
        ' shown() check before any Contains runs.
        Dim syntax As String = Nothing
        ' The watcher is armed before Start because the help window opens during that call, and
        ' the timer behind WhenShown only finds windows that are visible when it ticks.
        Dim shown As Func(Of Boolean) = Ui.WhenShown(Of CommandLineHelp)(
            Sub(help)
                ' The text is read before Escape is pressed, because Escape closes the window and
                ' the text box goes with it.
                syntax = Ui.Find(Of TextBox)(help, "txtSyntax").Text
                Ui.Press(help, Keys.Escape)
            End Sub)

        ' "/?" is passed as the only switch, the way a user would type it.
        Call New AutomaticUpdates().Start(New String() {"/?"})

        ' The flag is checked first, so a window that never opened is reported as that rather than
        ' as a missing switch name.
        Assert.True(shown())
        ' Each constant only has to occur somewhere in the syntax text, so the order and layout of
        ' the help are not checked.
        For Each switchName As String In {AutomaticUpdates.C_HELP_1_COMMANDLINEPARAMETER, AutomaticUpdates.C_HELP_2_COMMANDLINEPARAMETER, AutomaticUpdates.C_CLEAN_GET_COMMANDLINEPARAMETER,
                                          AutomaticUpdates.C_CONFIGURE_COMMANDLINEPARAMETER, AutomaticUpdates.C_GENERATEMANIFEST_COMMANDLINEPARAMETER, AutomaticUpdates.C_SETNETWORKUPDATELOCATION_COMMANDLINEPARAMETER,
                                          AutomaticUpdates.C_APPSERVERURI_COMMANDLINEPARAMETER, AutomaticUpdates.C_ASSOCIATION_COMMANDLINEPARAMETER, AutomaticUpdates.C_APPLICATIONTYPE_COMMANDLINEPARAMETER}
            Assert.Contains(switchName, syntax)
        Next
    End Sub
End Class

Public Class StartWithoutSwitchesTests
    Inherits ProgramTest

    <Fact>
    Public Sub NoSavedServerOpensTheApplicationServersTabThenTheUpdaterForTheServerSavedThere()
        ' These locals are written inside the window actions and only read after Start returns.
        Dim selectedTab As String = Nothing
        Dim selection As Boolean = False
        Using server As New StandInServer(Me.ExampleData)
            Dim shown As Func(Of Boolean) = Ui.WhenShown(Of ConfigureAutoUpdater)(
                Sub(configure)
                    selectedTab = Ui.Find(Of TabControl)(configure, "tabMain").SelectedTab.Name
                    ' FillServer arms its watcher before Ctrl+N, which opens the server definition
                    ' dialog.
                    ConfigurationTests.FillServer("localhost", server.Port, "Stand-in")
                    Ui.Press(configure, Keys.Control Or Keys.N)
                    ' Ctrl+S saves the new entry, so the start that goes on afterwards finds a
                    ' saved server.
                    Ui.Press(configure, Keys.Control Or Keys.S)
                    configure.Close()
                End Sub)
            ' This watcher's flag is not kept; the selection local records instead that the
            ' updater reached its environment panel.
            Ui.WhenShown(Of AutoUpdater)(
                Sub(updater)
                    ' The panel appears only after the updater has talked to the server saved a
                    ' moment earlier.
                    Ui.WaitUntil(Function() TypeOf updater.CurrentControl Is SelectEnvironmentPanel)
                    selection = True
                    updater.Close()
                End Sub)

            Call New AutomaticUpdates().Start(New String() {})

            Assert.True(shown())
        End Using
        ' With no saved server, the configuration window opens on the application servers tab.
        Assert.Equal("tabpgAppServers", selectedTab)
        Assert.True(selection)
    End Sub

    <Fact>
    Public Sub SeveralSavedServersOfferTheDefaultAndCancelOpensNoUpdater()
        Dim servers As New MilerelServerDefinitions
        servers.Add(New MilerelServerDefinition("tcp", "localhost", 39081, "First", "A", "T", False))
        ' Only the second definition is marked as the default.
        servers.Add(New MilerelServerDefinition("tcp", "localhost", 39082, "Second", "A", "T", True))
        servers.Save()
        Dim offered As String = Nothing
        Dim choice As Func(Of Boolean) = Ui.WhenShown(Of ChooseApplicationServerDialog)(
            Sub(dialog)
                offered = Ui.Find(Of ComboBox)(dialog, "cboAppServers").Text & " " & dialog.SelectedApplicationServer
                Ui.Find(Of Button)(dialog, "btnCancel").PerformClick()
            End Sub)
        ' If an updater appears after Cancel, this closes it and the flag turns true, failing the
        ' assertion below.
        Dim updater As Func(Of Boolean) = Ui.WhenShown(Of AutoUpdater)(Sub(form) form.Close())

        Call New AutomaticUpdates().Start(New String() {})

        Assert.True(choice())
        Assert.Equal("Second tcp://localhost:39082", offered)
        Assert.False(updater())
    End Sub

    <Fact>
    Public Sub ServerWithoutAssociationNamesTheMissingSwitches()
        ' Any message box is answered OK and its text is kept for the assertions.
        Dim message As Func(Of String) = Ui.AnswerMessageBox("OK")

        ' /association= is left out, while /applicationtype= is given.
        Call New AutomaticUpdates().Start(New String() {"/applicationserver=tcp://localhost:39081", "/applicationtype=T"})

        ' Both switch names are expected in the text, including the one that was supplied.
        Assert.Contains("/association=", message())
        Assert.Contains("/applicationtype=", message())
    End Sub
End Class
