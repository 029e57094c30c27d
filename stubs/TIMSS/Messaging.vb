' Stand-in for TIMSS.Messaging, the messaging of the TIMSS framework that can't be had: messages
' travel to the application server by .NET Remoting over TCP.
Imports System.Net.Sockets
Imports System.Runtime.ExceptionServices
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Threading

Namespace Messaging
    ''' <summary>
    ''' A request or a response; it must be serializable, since it travels between processes.
    ''' </summary>
    Public Interface IMessage
    End Interface

    Public Interface IMessageProvider
        ''' <summary>
        ''' The response, or throws the exception that the call ended in.
        ''' </summary>
        Function GetResponseOrRaiseException() As IMessage
    End Interface

    Public Interface IMessageProcessor
        ''' <summary>
        ''' Returns at once; the handler gets the response later, on another thread.
        ''' </summary>
        Sub ProcessAsync(message As IMessage, responseHandler As Asynchronous.TimssAsynchronousResponseHandlerWrapper)
    End Interface

    ''' <summary>
    ''' What the application server serves at MessagingService.rem: one response to each request.
    ''' </summary>
    Public Interface IMessagingService
        Function Process(request As IMessage) As IMessage
    End Interface
End Namespace

Namespace Messaging.Asynchronous
    Public Delegate Sub TimssAsynchronousResponseHandler(message As IMessage, responseProvider As IMessageProvider)

    Public Class TimssAsynchronousResponseHandlerWrapper
        Private ReadOnly _Handler As TimssAsynchronousResponseHandler

        Public Sub New(handler As TimssAsynchronousResponseHandler)
            Me._Handler = handler
        End Sub

        Public Sub HandleResponse(message As IMessage, responseProvider As IMessageProvider)
            Me._Handler(message, responseProvider)
        End Sub
    End Class
End Namespace

Namespace Messaging.Delivery
    Public NotInheritable Class GlobalMessageDeliveryStrategyContainer
        Public Shared Property MessageProcessor As IMessageProcessor
    End Class
End Namespace

Namespace Messaging.ClientSideImplementation
    ''' <summary>
    ''' Sends each message to the server at the URI and hands the answer, or the failure, to the
    ''' handler on a worker thread.
    ''' </summary>
    Public Class SimpleMessageDeliveryStrategy
        Implements IMessageProcessor

        Private Shared ReadOnly _ChannelLock As New Object
        Private ReadOnly _Uri As String

        Public Sub New(uri As String)
            Me._Uri = uri
            SyncLock _ChannelLock
                If ChannelServices.GetChannel("tcp") Is Nothing Then ChannelServices.RegisterChannel(New TcpClientChannel(), False)
            End SyncLock
        End Sub

        Public Sub ProcessAsync(message As IMessage, responseHandler As Asynchronous.TimssAsynchronousResponseHandlerWrapper) Implements IMessageProcessor.ProcessAsync
            ThreadPool.QueueUserWorkItem(
                Sub(state As Object)
                    Dim provider As New ResponseProvider
                    Try
                        Dim service As IMessagingService = DirectCast(Activator.GetObject(GetType(IMessagingService), Me._Uri), IMessagingService)
                        provider.Response = service.Process(message)
                    Catch ex As Exception
                        ' Mono's remoting hides why the connection failed, and callers tell a
                        ' refused or unknown server by the socket failure: a direct connection tells.
                        provider.Exception = If(Me.ConnectionFailure(), ex)
                    End Try
                    responseHandler.HandleResponse(message, provider)
                End Sub)
        End Sub

        Private Function ConnectionFailure() As Exception
            Dim address As New Uri(Me._Uri)
            Try
                Using client As New TcpClient(address.Host, address.Port)
                End Using
                Return Nothing
            Catch ex As SocketException
                Return ex
            End Try
        End Function

        Private Class ResponseProvider
            Implements IMessageProvider

            Public Response As IMessage
            Public Exception As Exception

            Public Function GetResponseOrRaiseException() As IMessage Implements IMessageProvider.GetResponseOrRaiseException
                If Me.Exception IsNot Nothing Then ExceptionDispatchInfo.Capture(Me.Exception).Throw()
                Return Me.Response
            End Function
        End Class
    End Class
End Namespace
