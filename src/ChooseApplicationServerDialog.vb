' Shows a dialog that lists application servers from a server definitions collection, displaying
' each friendly name while using its fully qualified URI as the value. The collection-taking
' constructor loads the banner, binds the combo box, preselects the default entry and then wires
' the selection handler, so the selected URI is captured from the start. Callers read
' SelectedApplicationServer after the OK or Cancel button has set DialogResult. The parameterless
' constructor only builds the controls and leaves the list empty.
Imports Milerel.ApplicationManager

Public Class ChooseApplicationServerDialog

    Private Const C_CUSTOM_BANNER_GRAPHIC_NAME As String = "choose_applicationserver_logo.jpg"
    Private _MilerelAppServers As MilerelServerDefinitions
    Private _SelectedApplicationServer As String

    Public Sub New()

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal MilerelAppServers As MilerelServerDefinitions)

        Me.New()


        LoadDynamicBannerGraphic(C_CUSTOM_BANNER_GRAPHIC_NAME)
        Me._MilerelAppServers = MilerelAppServers

        Me.cboAppServers.DataSource = Me._MilerelAppServers
        Me.cboAppServers.DisplayMember = "FriendlyName"
        Me.cboAppServers.ValueMember = "FullyQualifiedURI"

        Dim server As MilerelServerDefinition

        ' Each default entry overwrites SelectedValue, so if several are flagged the last one in
        ' the collection wins.
        For Each server In Me._MilerelAppServers
            If server.DefaultServerEntry Then
                Me.cboAppServers.SelectedValue = server.FullyQualifiedURI
            End If
        Next

        ' The handler is attached only after binding and preselection, and is then called once by
        ' hand so the field holds the initially selected URI even though no change event follows.
        AddHandler cboAppServers.SelectedValueChanged, AddressOf AppServersComboBoxSelectedValueChanged
        AppServersComboBoxSelectedValueChanged(Me, EventArgs.Empty)

    End Sub

    Private Sub LoadDynamicBannerGraphic(ByVal FileName As String)

        Dim Bannerimage As Bitmap

        Try

            'This will be a banner of some sort.  This may be adjusted by your client to something more applicable...
            Bannerimage = DirectCast(TIMSS.Common.Utilities.LoadImageFromFile(AppDomain.CurrentDomain.BaseDirectory, FileName), Drawing.Bitmap)
            ' If the image cannot be loaded, the picture box keeps its designer appearance and
            ' colour.
            If Bannerimage IsNot Nothing Then
                Me.PictureBox_Logo.BackgroundImage = Bannerimage
                Me.PictureBox_Logo.BringToFront()
                Me.PictureBox_Logo.BackColor = Color.FromArgb(168, 185, 207)
            End If

        Finally

            ' This only clears the local variable; the picture box keeps its reference to the
            ' bitmap.
            Bannerimage = Nothing

        End Try

    End Sub
    Private Sub OkButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub AppServersComboBoxSelectedValueChanged(sender As Object, e As EventArgs)
        ' When nothing is selected, SelectedValue is Nothing and the stored URI becomes Nothing.
        Me._SelectedApplicationServer = CType(cboAppServers.SelectedValue, String)
    End Sub

    Public ReadOnly Property SelectedApplicationServer As String
        Get
            Return Me._SelectedApplicationServer
        End Get
    End Property

End Class
