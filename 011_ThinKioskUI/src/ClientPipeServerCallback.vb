' Takes a JSON-encoded IPCData request and dispatches on its Command. Most commands raise an event
' on Eventy; others close desktops through DesktopHandler or set a flag on _frmWindow. The reply
' is always an IPCData serialized back to JSON, echoing the request's command with a Success flag.
' Only an exception clears Success, so unsupported commands and admin actions still reply as
' successful.
Imports Newtonsoft.Json
Imports [Shared]

Public Module ClientPipeServerCallback

	Public Function DoPipeServerCallback2(Incoming As String) As String

		' Command starts at 0 so a reply built after a failed parse still carries a command value,
		' with Success set to False.
		Dim response = New IPCData() With {.Command = 0, .Success = True}

		Try
			Dim request = JsonConvert.DeserializeObject(Of IPCData)(Incoming)
			' The request's command is echoed back so the caller can pair the reply with its
			' request.
			response.Command = request.Command

			Writelog($"Pipe Message {response.Command}", 5)

			Select Case request.Command

				Case Comms.IPCCommand.PipeRaiseCloseDown
					Eventy.RaiseCloseDown()

				Case Comms.IPCCommand.PipeRaiseAdminAction
					' i1 carries the admin action as an integer; values other than lock and unlock
					' are only logged.
					Dim action = CType(request.i1, PrileRex.Management.Interface.AdminAction)
					Writelog($"Admin Action type : {action}", 3)

					Select Case action
						Case PrileRex.Management.Interface.AdminAction.LockScreen
							Eventy.RaiseLock()

						Case PrileRex.Management.Interface.AdminAction.UnlockScreen
							Eventy.RaiseUnlock()

						Case Else
							Writelog($"Admin Action NOT supported {action}", 1)
					End Select

				Case Comms.IPCCommand.PipeRaiseBrokerStatus
					' b1 is the broker's online flag and is passed unchanged to the
					' connection-state event.
					Writelog($"Broker status received : {IIf(request.b1, "online", "offline")}", 3)
					Eventy.RaiseSetConnectionState(request.b1)

				Case Comms.IPCCommand.PipeRaiseRefreshResources
					Writelog("PipeRaiseRefreshResources received", 3)
					Eventy.RaiseRefreshConnector()

				Case Comms.IPCCommand.PipeRaiseCloseResources
					Writelog("PipeRaiseCloseResources received", 3)
					DesktopHandler.CloseDesktops(False)

				Case Comms.IPCCommand.PipeRaiseCloseAllFromInit
					Writelog("Init has closed, we need to close too", 3)
					Eventy.RaiseCloseDown()

				Case Comms.IPCCommand.PipeRaiseVisibilityRedraw
					Writelog("UI resize event received", 3)
					Eventy.RaiseResize()

				Case Comms.IPCCommand.SecurityCentreSettings
					' The security centre's state (i1 = 21, as Init reports it) changed: the next
					' tick checks the products.
					If request.i1 = 21 AndAlso _frmWindow IsNot Nothing Then
						Writelog("Security centre notification received", 3)
						_frmWindow.SecurityCentreNotificationRecevied = True
					End If

				Case Else
					Writelog($"Pipe Message NOT supported {request.Command}", 1)

			End Select

		Catch ex As Exception
			' Malformed JSON lands here, and so does a JSON null, which deserializes to Nothing
			' and throws on request.Command.
			response.Success = False
		End Try

		Return JsonConvert.SerializeObject(response)

	End Function

End Module
