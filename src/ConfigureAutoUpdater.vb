' Maintains a list of server definitions and a set of auto-updater settings through one dialog.
' Load reads the server collection and wraps it in a BindingSource that feeds the list box, so
' add, edit and delete work on that collection. The configuration object is created and bound to
' its controls only the first time its tab is selected. Edits set one of two dirty flags, and each
' save handler clears its own flag. Closing the dialog asks to save only while either flag is set,
' and keyboard shortcuts route to the same click handlers.
Option Explicit On
Option Infer Off
Option Strict On

''' <summary>
''' Dialog that edits the application server list and the auto-updater configuration on two tabs.
''' Each tab has its own dirty flag.
''' </summary>
Public Class ConfigureAutoUpdater
    Private Const C_CONFIGURATION_FILENAME As String = "Milerel.exe.config"

    ''' <summary>
    ''' Read only by DialogLoad, which uses it to decide which tab is selected first.
    ''' </summary>
    Public Enum INITIAL_TAB
        AppServers
        Configuration
    End Enum

    ''' <summary>
    ''' Must be set before the form loads; changing it afterwards has no visible effect.
    ''' </summary>
    Public Property INITIALTAB As INITIAL_TAB
        Get
            Return _InitialTab
        End Get
        Set(value As INITIAL_TAB)
            _InitialTab = value
        End Set
    End Property

    Private _InitialTab As INITIAL_TAB

    ''' <summary>
    ''' Nothing until DialogLoad runs; after that it is the list the BindingSource wraps and what
    ''' SaveButtonClick writes.
    ''' </summary>
    Private _MilerelServers As MilerelServerDefinitions

    ''' <summary>
    ''' Stays Nothing until the configuration tab is first selected, and SaveDiagnosticsButtonClick
    ''' skips saving while it is Nothing.
    ''' </summary>
    Private _AutoUpdaterConfiguration As AutoUpdaterConfiguration

    ''' <summary>
    ''' Adds and removes go through this source so the list box and its current position stay in
    ''' step with the underlying collection.
    ''' </summary>
    Private _DataBindingSrc As BindingSource

    ''' <summary>
    ''' Covers the server list tab only.
    ''' </summary>
    Private _DirtyFlag As Boolean
    ''' <summary>
    ''' Covers the configuration tab only.
    ''' </summary>
    Private _ConfigurationDirtyFlag As Boolean

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler txtDownloadRootPath.TextChanged, AddressOf DataValueChanged
        ' Only these four text boxes and the download path mark the configuration dirty on typing;
        ' changes to the branding URL, display time or checkbox alone do not set the flag.
        AddHandler txtMailCC.TextChanged, AddressOf DataValueChanged
        AddHandler txtMailFrom.TextChanged, AddressOf DataValueChanged
        AddHandler txtMailTo.TextChanged, AddressOf DataValueChanged
        AddHandler txtSMTPServer.TextChanged, AddressOf DataValueChanged
    End Sub

    Public Sub New(ByVal InitialTab As INITIAL_TAB)
        ' Chaining to the parameterless constructor keeps the designer setup and the TextChanged
        ' handlers.
        Me.New()

        _InitialTab = InitialTab
    End Sub

    ''' <summary>
    ''' Ctrl+N, Delete and Enter act only while the server tab is showing; Ctrl+S and Escape work on
    ''' either tab.
    ''' </summary>
    Private Sub DialogKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If tabMain.SelectedTab Is tabpgAppServers Then
            If e.KeyCode = Keys.N AndAlso e.Control Then
                AddButtonClick(Me, EventArgs.Empty)
            ElseIf e.KeyCode = Keys.Delete Then
                DeleteButtonClick(Me, EventArgs.Empty)
            ElseIf e.KeyCode = Keys.Enter Then
                EditButtonClick(Me, EventArgs.Empty)
            End If
        End If
        ' SaveButtonClick saves only the server list, even when the configuration tab is showing.
        If e.KeyCode = Keys.S AndAlso e.Control Then
            SaveButtonClick(Me, EventArgs.Empty)
        End If
        If e.KeyCode = Keys.Escape Then
            ' Closing raises FormClosing, so unsaved changes still get the save prompt.
            Close()
        End If
    End Sub

    Private Sub DialogLoad(sender As Object, e As EventArgs) Handles Me.Load
        _MilerelServers = New MilerelServerDefinitions()
        _MilerelServers.Load()
        ' An empty data member binds the collection itself rather than one of its properties.
        _DataBindingSrc = New BindingSource(_MilerelServers, String.Empty)
        lbServerURIs.DataSource = _DataBindingSrc
        EnableDisableButtons()

        ' When this actually changes the selected tab, SelectedIndexChanged fires, and choosing
        ' the configuration tab creates and binds the configuration there.
        Select Case _InitialTab
            Case INITIAL_TAB.AppServers
                tabMain.SelectTab(tabpgAppServers)
            Case INITIAL_TAB.Configuration
                tabMain.SelectTab(tabpgAutoUpdaterConfiguration)
        End Select

        ' Called directly so the branding group's enabled state matches the checkbox even when no
        ' CheckedChanged event has fired.
        ProductBrandingEnabledCheckboxCheckedChanged(Me, EventArgs.Empty)

        ' Loading and binding can raise TextChanged, which sets the configuration flag; a fresh
        ' dialog starts clean.
        _DirtyFlag = False
        _ConfigurationDirtyFlag = False
    End Sub

    Private Sub DialogClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If _DirtyFlag OrElse _ConfigurationDirtyFlag Then
            ' Yes saves and closes, No discards and closes, and Cancel keeps the dialog open.
            Select Case MessageBox.Show("Save Changes?", "Milerel Auto-Updater Configuration", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                Case DialogResult.Yes
                    ' Both tabs are saved. The diagnostics save skips the configuration if it
                    ' was never loaded.
                    SaveButtonClick(Me, EventArgs.Empty)
                    SaveDiagnosticsButtonClick(Me, EventArgs.Empty)
                    e.Cancel = False
                Case DialogResult.No
                    e.Cancel = False
                Case DialogResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub tabMainSelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged
        ' The Nothing check makes this run once, so the DataBindings.Add calls are never repeated
        ' for the same control property, which would throw.
        If tabMain.SelectedTab Is tabpgAutoUpdaterConfiguration AndAlso _AutoUpdaterConfiguration Is Nothing Then
            _AutoUpdaterConfiguration = New AutoUpdaterConfiguration()
            BindConfigurationValues()
            ' Binding pushes the loaded values into the text boxes and raises TextChanged, so the
            ' flag is reset afterwards.
            _ConfigurationDirtyFlag = False
        End If
    End Sub

    Private Sub ServerURIsListBoxMouseDown(sender As Object, e As MouseEventArgs) Handles lbServerURIs.MouseDown
        ' The context menu item is hidden and disabled when the list is empty.
        mnuSetDefaultEntry.Visible = lbServerURIs.Items.Count > 0
        mnuSetDefaultEntry.Enabled = lbServerURIs.Items.Count > 0
    End Sub

    Private Sub ServerURIsListboxSelectedValueChanged(sender As Object, e As EventArgs) Handles lbServerURIs.SelectedValueChanged
        EnableDisableButtons()
    End Sub

    Private Sub AddButtonClick(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim Dlg As ServerDefinitionDialog = New ServerDefinitionDialog()

        If Dlg.ShowDialog() = DialogResult.OK Then
            ' The new definition takes every value from the dialog, including whether it is the
            ' default entry.
            Dim Server As MilerelServerDefinition = New MilerelServerDefinition(Dlg.Protocol, Dlg.ServerName, Dlg.PortNumber, Dlg.FriendlyName, Dlg.Association, Dlg.ApplicationType, Dlg.DefaultServerEntry)
            _DataBindingSrc.Add(Server)
            ' Make sure the "default server" properties get maintained.
            If Dlg.DefaultServerEntry Then
                _MilerelServers.SetDefaultServerDefinition(Server)
            End If
            ' Refresh makes the list box redraw its entries, including any whose default state
            ' changed.
            _DataBindingSrc.CurrencyManager.Refresh()
            _DirtyFlag = True
        End If
    End Sub

    ''' <summary>
    ''' Also runs on a double-click and on Enter; it returns early when nothing is selected.
    ''' </summary>
    Private Sub EditButtonClick(sender As Object, e As EventArgs) Handles btnEdit.Click, lbServerURIs.DoubleClick
        If lbServerURIs.SelectedIndex < 0 Then
            Return
        End If

        Dim Dlg As ServerDefinitionDialog = New ServerDefinitionDialog()

        ' The list box is bound to _DataBindingSrc, so its selected index is also the index of the
        ' item in the source.
        Dlg.Protocol = DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).Protocol
        Dlg.ServerName = DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).ServerName
        Dlg.PortNumber = DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).PortNumber
        Dlg.FriendlyName = DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).FriendlyName
        Dlg.Association = DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).Association
        Dlg.ApplicationType = DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).ApplicationType
        Dlg.DefaultServerEntry = DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).DefaultServerEntry

        If Dlg.ShowDialog() = DialogResult.OK Then
            DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).Protocol = Dlg.Protocol
            DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).ServerName = Dlg.ServerName
            DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).PortNumber = Dlg.PortNumber
            DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).FriendlyName = Dlg.FriendlyName
            DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).ApplicationType = Dlg.ApplicationType
            DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).Association = Dlg.Association
            DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).DefaultServerEntry = Dlg.DefaultServerEntry
            ' Make sure the "default server" properties get maintained.
            If Dlg.DefaultServerEntry Then
                ' Only a True value is passed on; unticking the default does not call the
                ' collection.
                _MilerelServers.SetDefaultServerDefinition(DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition))
            End If
            _DataBindingSrc.CurrencyManager.Refresh()
            _DirtyFlag = True
        End If
    End Sub

    Private Sub DeleteButtonClick(sender As Object, e As EventArgs) Handles btnDelete.Click
        If lbServerURIs.SelectedItem IsNot Nothing Then
            ' The prompt shows the selected item's string form, which is also what the list box
            ' displays.
            If MessageBox.Show(String.Format("Remove {0}?", lbServerURIs.SelectedItem), "Remove Middle Tier Server Definition", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                _DataBindingSrc.Remove(lbServerURIs.SelectedItem)
                _DirtyFlag = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves only the server collection and clears only the server flag; the configuration flag is
    ''' untouched.
    ''' </summary>
    Private Sub SaveButtonClick(sender As Object, e As EventArgs) Handles btnSave.Click
        _MilerelServers.Save()
        _DirtyFlag = False
    End Sub

    Private Sub EnableDisableButtons()
        ' Delete is allowed only while an item is selected.
        btnDelete.Enabled = lbServerURIs.SelectedItem IsNot Nothing
    End Sub

    Private Sub SetDefaultEntryMenuItemClick(sender As Object, e As EventArgs) Handles mnuSetDefaultEntry.Click
        ' Needs both a non-empty list and a selection, since the menu can open with nothing
        ' selected.
        If lbServerURIs.Items.Count > 0 AndAlso lbServerURIs.SelectedIndex >= 0 Then
            DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition).DefaultServerEntry = True
            _MilerelServers.SetDefaultServerDefinition(DirectCast(_DataBindingSrc(lbServerURIs.SelectedIndex), MilerelServerDefinition))
            _DataBindingSrc.CurrencyManager.Refresh()
            _DirtyFlag = True
        End If
    End Sub

    Private Sub ProductBrandingEnabledCheckboxCheckedChanged(sender As Object, e As EventArgs) Handles chkProductBrandingEnabled.CheckedChanged
        grpProductBranding.Enabled = chkProductBrandingEnabled.Checked
    End Sub

    Private Sub BrowseDownloadRootButtonClick(sender As Object, e As EventArgs) Handles btnBrowseDownloadRoot.Click
        Dim FolderPath As String = BrowseFileSystem(txtDownloadRootPath.Text, "Select the root folder where Milerel will be downloaded to")

        ' An empty result means the browser was cancelled, and the current path is kept.
        If FolderPath.Length > 0 Then
            txtDownloadRootPath.Text = FolderPath
            _ConfigurationDirtyFlag = True
        End If
    End Sub

    Private Sub DataValueChanged(sender As Object, e As EventArgs)
        _ConfigurationDirtyFlag = True
    End Sub

    Private Sub SaveDiagnosticsButtonClick(sender As Object, e As EventArgs) Handles btnSaveDiagnostics.Click
        ' Holds the current cursor so the Finally block can restore it even if Save throws.
        Dim Cursor As Cursor = Me.Cursor

        Try
            If _AutoUpdaterConfiguration IsNot Nothing Then
                Me.Cursor = Cursors.WaitCursor
                _AutoUpdaterConfiguration.Save()
            End If
            ' The flag is cleared even when no configuration was loaded, because there is then
            ' nothing to save.
            _ConfigurationDirtyFlag = False
        Finally
            Me.Cursor = Cursor
        End Try
    End Sub

    Private Function BrowseFileSystem(ByVal InitialPath As String, ByVal Description As String) As String
        ' A null or empty starting path falls back to the process's current directory.
        If String.IsNullOrEmpty(InitialPath) Then
            InitialPath = Environment.CurrentDirectory
        End If

        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.Description = Description
        FolderBrowserDialog1.SelectedPath = InitialPath

        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            Return FolderBrowserDialog1.SelectedPath
        End If

        ' An empty string tells the caller the dialog was cancelled.
        Return String.Empty
    End Function

    Private Sub BindConfigurationValues()
        ' These bindings use the default update mode, so the configuration object gets the new
        ' value when the control validates.
        txtSMTPServer.DataBindings.Add("Text", _AutoUpdaterConfiguration, "DiagnosticsMailServer")
        txtMailFrom.DataBindings.Add("Text", _AutoUpdaterConfiguration, "DiagnosticsMailFROM")
        txtMailTo.DataBindings.Add("Text", _AutoUpdaterConfiguration, "DiagnosticsMailTO")
        txtMailCC.DataBindings.Add("Text", _AutoUpdaterConfiguration, "DiagnosticsMailCC")
        ' OnPropertyChanged writes each change straight to InstallPathRoot, including a path
        ' filled in by the browse button.
        txtDownloadRootPath.DataBindings.Add("Text", _AutoUpdaterConfiguration, "InstallPathRoot", False, DataSourceUpdateMode.OnPropertyChanged)
        txtProductBrandingURL.DataBindings.Add("Text", _AutoUpdaterConfiguration, "ProductBrandingURL")
        numImageDisplayTime.DataBindings.Add("Value", _AutoUpdaterConfiguration, "ProductBrandingImageDisplayTime")
        chkProductBrandingEnabled.DataBindings.Add("Checked", _AutoUpdaterConfiguration, "ProductBrandingEnabled")
        ' Adding the bindings fills the controls and raises TextChanged, so the flag is cleared
        ' once all bindings are in place.
        _ConfigurationDirtyFlag = False
    End Sub
End Class
