' Stand-in for MVP.Core.MVPEvent, from the MVP.Core framework that can't be had.
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' An event whose handlers are public methods registered by name. Raise calls them in the order
''' registered; where MainForm is set and Raise runs on another thread, they run on its UI thread.
''' </summary>
Public Class MVPEvent
    Private Shared _MainForm As Form
    Private Shared _MainFormThread As Thread
    Private Shared _MainFormContext As SynchronizationContext

    ''' <summary>
    ''' Set on the form's own UI thread. Its thread is kept, since Mono's InvokeRequired answers
    ''' False from other threads while the form is still loading.
    ''' </summary>
    Public Shared Property MainForm As Form
        Get
            Return _MainForm
        End Get
        Set(value As Form)
            _MainForm = value
            _MainFormThread = Thread.CurrentThread
            _MainFormContext = SynchronizationContext.Current
        End Set
    End Property

    Private ReadOnly _Handlers As New List(Of KeyValuePair(Of Object, MethodInfo))

    Public Sub Add(target As Object, methodName As String)
        Dim method As MethodInfo = target.GetType().GetMethod(methodName, BindingFlags.Public Or BindingFlags.Instance)
        If method Is Nothing Then Throw New MissingMethodException(target.GetType().FullName, methodName)
        SyncLock Me._Handlers
            Me._Handlers.Add(New KeyValuePair(Of Object, MethodInfo)(target, method))
        End SyncLock
    End Sub

    Public Sub Raise(ParamArray args() As Object)
        Dim context As SynchronizationContext = _MainFormContext
        If _MainForm IsNot Nothing AndAlso context IsNot Nothing AndAlso Thread.CurrentThread IsNot _MainFormThread Then
            context.Send(Sub(state) Me.CallHandlers(args), Nothing)
        Else
            Me.CallHandlers(args)
        End If
    End Sub

    Private Sub CallHandlers(args() As Object)
        Dim handlers As KeyValuePair(Of Object, MethodInfo)()
        SyncLock Me._Handlers
            handlers = Me._Handlers.ToArray()
        End SyncLock
        For Each handler As KeyValuePair(Of Object, MethodInfo) In handlers
            Try
                handler.Value.Invoke(handler.Key, args)
            Catch ex As TargetInvocationException
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            End Try
        Next
    End Sub
End Class
