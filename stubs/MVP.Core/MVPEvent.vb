' Stand-in for MVP.Core.MVPEvent, from the MVP.Core framework that can't be had.
Imports System.Reflection
Imports System.Runtime.ExceptionServices

''' <summary>
''' An event whose handlers are public methods registered by name. Raise calls them in the order
''' registered; where MainForm is set and Raise runs on another thread, they run on its UI thread.
''' </summary>
Public Class MVPEvent
    Public Shared Property MainForm As Form

    Private ReadOnly _Handlers As New List(Of KeyValuePair(Of Object, MethodInfo))

    Public Sub Add(target As Object, methodName As String)
        Dim method As MethodInfo = target.GetType().GetMethod(methodName, BindingFlags.Public Or BindingFlags.Instance)
        If method Is Nothing Then Throw New MissingMethodException(target.GetType().FullName, methodName)
        SyncLock Me._Handlers
            Me._Handlers.Add(New KeyValuePair(Of Object, MethodInfo)(target, method))
        End SyncLock
    End Sub

    Public Sub Raise(ParamArray args() As Object)
        Dim form As Form = MainForm
        If form IsNot Nothing AndAlso form.InvokeRequired Then
            form.Invoke(New Action(Sub() Me.CallHandlers(args)))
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
