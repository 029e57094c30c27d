' A modal form for entering one server definition: protocol, server name, port, association,
' friendly name, application type and a default-server flag. Each property reads or writes its
' control directly, so callers set values before showing the form and read them after it closes.
' Load, every edit to the four text boxes and every port change re-run ValidateValues, which keeps
' OK enabled only while all required fields hold a value. OK and Cancel set DialogResult, which
' closes the modal form and tells the caller whether to read the properties.
Imports TIMSS.Network.Diagnostics

Public Class ServerDefinitionDialog
#Region "Constructor"
    Public Sub New()
        MyBase.New
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Starts with TCP selected, so Protocol returns "tcp" even if the caller never sets it.
        rbTCP.Checked = True
        rbHTTP.Checked = False
    End Sub
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Allows get/set of the protocol type
    ''' </summary>
    Public Property Protocol() As String
        Get
            If rbHTTP.Checked Then
                Return "http"
            ElseIf rbTCP.Checked Then
                Return "tcp"
            Else
                ' With neither button checked, the getter falls back to "tcp", matching the
                ' setter's default for empty input.
                Return "tcp"
            End If
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                ' Null or empty maps to "tcp", so assigning Nothing selects TCP.
                value = "tcp"
            End If

            ' The match ignores case, so "HTTP" selects HTTP; any other value, such as "ftp",
            ' matches neither branch and leaves the current selection unchanged.
            If value.ToLower = "http" Then
                rbHTTP.Checked = True
                rbTCP.Checked = False
            ElseIf value.ToLower = "tcp" Then
                rbTCP.Checked = True
                rbHTTP.Checked = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Allows get/set of the server name
    ''' </summary>
    Public Property ServerName() As String
        Get
            Return txtServerName.Text
        End Get
        Set(ByVal value As String)
            txtServerName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Allows get/set of the port number
    ''' </summary>
    Public Property PortNumber() As Integer
        Get
            Return Convert.ToInt32(numPortNumber.Value)
        End Get
        Set(ByVal value As Integer)
            numPortNumber.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Allows get/set of the association name
    ''' </summary>
    Public Property Association() As String
        Get
            Return txtAssociationName.Text
        End Get
        Set(ByVal value As String)
            txtAssociationName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Allows get/set of the friendly name.
    ''' </summary>
    Public Property FriendlyName() As String
        Get
            Return txtFriendlyName.Text
        End Get
        Set(ByVal value As String)
            txtFriendlyName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Allows get/set of the application type
    ''' </summary>
    Public Property ApplicationType() As String
        Get
            Return txtApplicationType.Text
        End Get
        Set(ByVal value As String)
            txtApplicationType.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Allows get/set of the default server entry flag
    ''' </summary>
    Public Property DefaultServerEntry() As Boolean
        Get
            Return chkDefaultServer.Checked
        End Get
        Set(ByVal value As Boolean)
            chkDefaultServer.Checked = value
        End Set
    End Property
#End Region

#Region "Event Handlers"
    Private Sub DialogLoad(sender As Object, e As EventArgs) Handles Me.Load
        ' Sets the OK button's state when the form first loads, even if no text or port change
        ' event has fired yet.
        ValidateValues()
    End Sub

    Private Sub TextboxTextChanged(sender As Object, e As EventArgs) Handles txtServerName.TextChanged, txtAssociationName.TextChanged, txtFriendlyName.TextChanged, txtApplicationType.TextChanged
        ValidateValues()
    End Sub

    Private Sub PortNumberGotFocus(sender As Object, e As EventArgs) Handles numPortNumber.GotFocus
        ' Selects every digit of the current port when the control gets focus, so typing replaces
        ' the value; for example, 8080 selects four characters.
        numPortNumber.Select(0, numPortNumber.Value.ToString.Length)
    End Sub

    Private Sub PortNumberValueChanged(sender As Object, e As EventArgs) Handles numPortNumber.ValueChanged
        ValidateValues()
    End Sub

    Private Sub OkButtonClick(sender As Object, e As EventArgs) Handles btnOK.Click
        ' On a modal form, setting DialogResult closes it and returns this value from ShowDialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CancelButtonClick(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
#End Region

#Region "Subs"
    Private Sub ValidateValues()
        ' A whitespace-only entry still counts as filled in, because only the length is checked; a
        ' port of 0 keeps OK disabled.
        btnOK.Enabled = (txtServerName.Text.Length > 0 AndAlso numPortNumber.Value > 0 AndAlso txtFriendlyName.Text.Length > 0 AndAlso txtAssociationName.Text.Length > 0 AndAlso txtApplicationType.Text.Length > 0)
    End Sub

    Private Sub PingServerButtonClick(sender As Object, e As EventArgs) Handles btnPingServer.Click
        ' Pings whatever the server name box holds at the moment, even if it is empty.
        Dim PingDialog As New PingServerDialog(Me.txtServerName.Text)
        PingDialog.StartPosition = FormStartPosition.CenterParent
        PingDialog.ShowDialog()
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is released
        ' here.
        PingDialog.Dispose()
    End Sub
#End Region
End Class
