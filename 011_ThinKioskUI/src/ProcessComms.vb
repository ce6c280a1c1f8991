' Sends IPCData messages over a byte transport supplied by the caller. Each message is serialized
' to JSON and encoded as UTF-16 little-endian with no byte-order mark, then handed to the send
' callback. Any reply is decoded the same way, and its Success flag becomes the return value.
Imports System.Text
Imports Newtonsoft.Json

Public Class ProcessComms

    Friend Shared ServiceComms As ProcessComms
    Private ReadOnly _streamEncoding As UnicodeEncoding
    Private ReadOnly _sendCallback As CommsSendProc

    Public Sub New(ByVal sendCallback As CommsSendProc)

        ' Replies are decoded with this same encoding, so the peer must answer in it, or parsing
        ' throws and the send returns False.
        _streamEncoding = New UnicodeEncoding(bigEndian:=False, byteOrderMark:=False)
        _sendCallback = sendCallback


    End Sub

    Friend Overloads Function ClientSend2(data As IPCData, Optional timeout As Integer = 0) As Boolean
        Return (ClientSend2WithResult(data, timeout))
    End Function

    Friend Overloads Function ClientSend2(command As [Shared].Comms.IPCCommand, Optional timeout As Integer = 0) As Boolean
        Dim data As New IPCData With {
            .Command = command
        }
        Return (ClientSend2WithResult(data, timeout))
    End Function

    ''' <summary>
    ''' data is ByRef, so the caller receives the parsed reply. A null reply or any exception
    ''' returns False.
    ''' </summary>
    Friend Overloads Function ClientSend2WithResult(ByRef data As IPCData, Optional timeout As Integer = 0) As Boolean
        Try

            Dim key As Byte() = _streamEncoding.GetBytes(JsonConvert.SerializeObject(data))
            Dim result As Byte() = _sendCallback.Invoke(key, timeout)
            If result Is Nothing Then
                Return False
            Else
                data = JsonConvert.DeserializeObject(Of IPCData)(_streamEncoding.GetString(result))
                Return data.Success
            End If

        Catch
            Return False
        End Try
    End Function

    Public Delegate Function CommsSendProc(data As Byte(), timeout As Integer) As Byte()


End Class
