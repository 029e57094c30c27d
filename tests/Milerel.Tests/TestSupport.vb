Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports MVP.Core
Imports TIMSS.ApplicationSettings
Imports TIMSS.LayeredConfiguration
Imports TIMSS.Messaging.Delivery

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The stand-in application server, started as its own process on a free loopback port.
''' </summary>
Public NotInheritable Class StandInServer
    Implements IDisposable

    Private ReadOnly _Process As Process
    Private ReadOnly _Output As New List(Of String)

    Public Sub New(dataFolder As String)
        Me.Port = FreePort()
        Dim server As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TIMSS.ApplicationServer.exe")
        Dim startInfo As New ProcessStartInfo("mono", $"""{server}"" {Me.Port} ""{dataFolder}""") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Me._Process = Process.Start(startInfo)
        AddHandler Me._Process.OutputDataReceived, AddressOf Me.OnOutput
        AddHandler Me._Process.ErrorDataReceived, AddressOf Me.OnOutput
        Me._Process.BeginOutputReadLine()
        Me._Process.BeginErrorReadLine()
        Ui.WaitUntil(Function() Me.Output.Any(Function(line) line.StartsWith("Serving")), 20000)
    End Sub

    Private Shared ReadOnly _Ports As New Random()

    ''' <summary>
    ''' A loopback port that nothing listens on, below the range that outgoing connections take
    ''' their own ports from, so that no connection to it ever meets itself.
    ''' </summary>
    Public Shared Function FreePort() As Integer
        While True
            Dim listener As New TcpListener(IPAddress.Loopback, _Ports.Next(20000, 32000))
            Try
                listener.Start()
                Return CType(listener.LocalEndpoint, IPEndPoint).Port
            Catch ex As SocketException
            Finally
                listener.Stop()
            End Try
        End While
    End Function

    Public ReadOnly Property Port As Integer

    Public ReadOnly Property Uri As String
        Get
            Return $"tcp://localhost:{Me.Port}"
        End Get
    End Property

    ''' <summary>
    ''' What the server has printed: a line a request, the names each download asked for, and errors.
    ''' </summary>
    Public ReadOnly Property Output As String()
        Get
            SyncLock Me._Output
                Return Me._Output.ToArray()
            End SyncLock
        End Get
    End Property

    Private Sub OnOutput(sender As Object, e As DataReceivedEventArgs)
        If e.Data IsNot Nothing Then SyncLock Me._Output : Me._Output.Add(e.Data) : End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Me._Process.HasExited Then Me._Process.Kill()
        Me._Process.WaitForExit()
    End Sub
End Class

''' <summary>
''' Drives the program's windows as a user would: it acts on a window when it opens, even a modal
''' one, and waits while the windows go on working.
''' </summary>
Public Module Ui
    Private ReadOnly _Watchers As New List(Of System.Windows.Forms.Timer)

    ''' <summary>
    ''' Runs the action on the first open window of that type; the returned flag tells it ran.
    ''' </summary>
    Public Function WhenShown(Of T As Form)(action As Action(Of T), Optional match As Func(Of T, Boolean) = Nothing) As Func(Of Boolean)
        Dim done As Boolean = False
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim form As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(candidate) candidate.Visible AndAlso (match Is Nothing OrElse match(candidate)))
                If form Is Nothing Then Return
                timer.Stop()
                done = True
                action(form)
            End Sub
        timer.Start()
        _Watchers.Add(timer)
        Return Function() done
    End Function

    ''' <summary>
    ''' Answers the next message box with the button of that caption, and gives back its message.
    ''' </summary>
    Public Function AnswerMessageBox(answer As String) As Func(Of String)
        Dim message As String = Nothing
        WhenShown(Of Form)(
            Sub(box)
                message = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                box.Controls.OfType(Of Button)().First(Function(button) button.Text.Replace("&", "") = answer).PerformClick()
            End Sub,
            Function(form) form.GetType().Name = "MessageBoxForm")
        Return Function() message
    End Function

    ''' <summary>
    ''' Stops waiting for the windows that did not open.
    ''' </summary>
    Public Sub Forget()
        _Watchers.ForEach(Sub(timer) timer.Dispose())
        _Watchers.Clear()
    End Sub

    Public Sub WaitUntil(condition As Func(Of Boolean), Optional milliseconds As Integer = 30000)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not condition()
            If watch.ElapsedMilliseconds > milliseconds Then Throw New TimeoutException()
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    Public Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Presses keys on a window, as the keyboard does.
    ''' </summary>
    Public Sub Press(control As Control, keys As Keys)
        Raise(control, "OnKeyDown", New KeyEventArgs(keys))
    End Sub

    ''' <summary>
    ''' Raises a control's event as the user's mouse or keyboard does, through its On... method.
    ''' </summary>
    Public Sub Raise(control As Control, onEvent As String, e As EventArgs)
        GetType(Control).GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {e})
    End Sub
End Module

''' <summary>
''' A fresh program for each test: an empty working folder, and the switches and global containers
''' that a new process starts with.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Private ReadOnly _PreviousDirectory As String = Environment.CurrentDirectory
    Protected ReadOnly WorkFolder As String = Path.Combine(Path.GetTempPath(), "milerel-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly ExampleData As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ExampleData")

    Protected Sub New()
        Directory.CreateDirectory(Me.WorkFolder)
        Environment.CurrentDirectory = Me.WorkFolder
        For Each field As FieldInfo In GetType(AutomaticUpdates).GetFields(BindingFlags.NonPublic Or BindingFlags.Static)
            If Not field.IsLiteral Then field.SetValue(Nothing, If(field.FieldType.IsValueType, Activator.CreateInstance(field.FieldType), Nothing))
        Next
        GlobalMessageDeliveryStrategyContainer.MessageProcessor = Nothing
        GlobalConfigurationSettingsContainer.ConfigurationSettings = Nothing
        GlobalSettingStorageContainer.LinkedSettingStorage = Nothing
        MVPEvent.MainForm = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Forget()
        Environment.CurrentDirectory = Me._PreviousDirectory
        Directory.Delete(Me.WorkFolder, True)
    End Sub
End Class
