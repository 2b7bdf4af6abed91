Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Messaging

''' <summary>
''' A server channel sink provider for the remoting channel: its sink puts the calling client's IP
''' address into the call context (as "ClientIPAddress") before the call goes on to the object.
''' </summary>
Public Class IpInjectorSinkProvider
    Implements IServerChannelSinkProvider

    Private oNext As IServerChannelSinkProvider

    Public Property [Next]() As IServerChannelSinkProvider Implements IServerChannelSinkProvider.Next
        Get
            Return oNext
        End Get
        Set(ByVal value As IServerChannelSinkProvider)
            oNext = value
        End Set
    End Property

    Public Function CreateSink(ByVal channel As IChannelReceiver) As IServerChannelSink Implements IServerChannelSinkProvider.CreateSink
        Dim oNextSink As IServerChannelSink = Nothing
        If oNext IsNot Nothing Then oNextSink = oNext.CreateSink(channel)
        Return New IpInjectorSink(oNextSink)
    End Function

    Public Sub GetChannelData(ByVal channelData As IChannelDataStore) Implements IServerChannelSinkProvider.GetChannelData
    End Sub

    Private Class IpInjectorSink
        Implements IServerChannelSink

        Private ReadOnly oNextSink As IServerChannelSink
        Private ReadOnly oProperties As New Hashtable

        Public ReadOnly Property Properties() As IDictionary Implements IServerChannelSink.Properties
            Get
                Return oProperties
            End Get
        End Property

        Public Sub New(ByVal oNextSink As IServerChannelSink)
            Me.oNextSink = oNextSink
        End Sub

        Public ReadOnly Property NextChannelSink() As IServerChannelSink Implements IServerChannelSink.NextChannelSink
            Get
                Return oNextSink
            End Get
        End Property

        Public Function ProcessMessage(ByVal sinkStack As IServerChannelSinkStack, ByVal requestMsg As IMessage, ByVal requestHeaders As ITransportHeaders, ByVal requestStream As IO.Stream, ByRef responseMsg As IMessage, ByRef responseHeaders As ITransportHeaders, ByRef responseStream As IO.Stream) As ServerProcessing Implements IServerChannelSink.ProcessMessage
            CallContext.SetData("ClientIPAddress", requestHeaders(CommonTransportKeys.IPAddress))
            Return oNextSink.ProcessMessage(sinkStack, requestMsg, requestHeaders, requestStream, responseMsg, responseHeaders, responseStream)
        End Function

        Public Sub AsyncProcessResponse(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal msg As IMessage, ByVal headers As ITransportHeaders, ByVal stream As IO.Stream) Implements IServerChannelSink.AsyncProcessResponse
            oNextSink.AsyncProcessResponse(sinkStack, state, msg, headers, stream)
        End Sub

        Public Function GetResponseStream(ByVal sinkStack As IServerResponseChannelSinkStack, ByVal state As Object, ByVal msg As IMessage, ByVal headers As ITransportHeaders) As IO.Stream Implements IServerChannelSink.GetResponseStream
            Return Nothing
        End Function
    End Class
End Class
