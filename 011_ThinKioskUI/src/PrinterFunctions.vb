' Adds, removes, lists and inspects local Windows printers. MapNetworkPrinter connects a network
' printer, using WshNetwork when credentials are given and printui's PrintUIEntryW otherwise.
' PrinterSettings works through WMI's Win32_Printer class. Each of its methods first replaces and
' connects the shared scope field, then queries by name with the name escaped for WQL. RunRundll
' instead launches rundll32 printui commands for dialogs and actions. Errors are handled
' differently per method: some show a message box, some return False or Nothing, and a few let
' connection and query failures reach the caller.
Imports System.Management

Class PrinterFunctions
	Private Const SW_HIDE As Integer = 0

	Public Shared Sub MapNetworkPrinter(ByRef hinstance As IntPtr, ByRef hwnd As IntPtr, PrinterName As String, Optional AsUser As Boolean = False, Optional username As String = Nothing, Optional password As String = Nothing)

		Dim WshNetwork As New IWshRuntimeLibrary.WshNetwork
		' printui switches: /in adds a network printer connection, /u uses an existing driver and
		' /n names the printer. The name is quoted so a name with spaces stays one argument.
		Dim parameters = "/in /u /n""" & PrinterName & """" 'Quotes around printer name

		Try
			Dim prntr = PrinterName.Split("\")(PrinterName.Split("\").Length - 1)

			If AsUser Then
				WshNetwork.AddPrinterConnection("test", PrinterName, TriState.False, username, password)
			Else
				Try
					' Errors here are shown in a message box and never reach the outer handler, so
					' they are not logged.
					PrintUIEntryW(hwnd, hinstance, parameters, 0)
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
			End If

		Catch ex As Exception
			Writelog("Error Adding Printer: " & ex.Message, 1)
		End Try
	End Sub
	'Winproc call
	Private Declare Unicode Sub PrintUIEntryW Lib "printui.dll" (hwnd As IntPtr, hinst As IntPtr, lpszCmdLine As String, nCmdShow As Integer)

	Public Class PrinterSettings

		''' <summary>
		''' Holds only the most recent connection, since every method below reassigns and reconnects
		''' it.
		''' </summary>
		Private Shared oManagementScope As ManagementScope = Nothing

		Public Shared Function AddPrinter(sPrinterName As String) As Boolean
			Try

				oManagementScope = New ManagementScope(ManagementPath.DefaultPath)
				oManagementScope.Connect()

				Dim objectGetOptions As ObjectGetOptions = Nothing

				Dim path = New ManagementPath("Win32_Printer")

				' Built from the class path alone with default get options, because
				' AddPrinterConnection is a static WMI method invoked on the class rather than on
				' an instance.
				Dim objectGetPrinter = New ManagementClass(path, objectGetOptions)

				Dim inParams As ManagementBaseObject = objectGetPrinter.GetMethodParameters("AddPrinterConnection")

				inParams.SetPropertyValue("Name", sPrinterName)
				' The returned out-parameters are not read, so True only reflects that no
				' exception was raised.
				objectGetPrinter.InvokeMethod("AddPrinterConnection", inParams, Nothing)


				Return True
			Catch ex As Exception
				Return False
			End Try

		End Function
		Public Shared Sub DeletePrinter(sPrinterName As String)

			oManagementScope = New ManagementScope(ManagementPath.DefaultPath)
			oManagementScope.Connect()
			Dim oSelectQuery As New SelectQuery()
			' Backslash and single quote are escaped for the WQL string literal, so a name like
			' \\srv\p is queried as \\\\srv\\p.
			oSelectQuery.QueryString = "SELECT * FROM Win32_Printer WHERE Name = '" & sPrinterName.Replace("\", "\\").Replace("'", "\'") & "'"
			Dim oObjectSearcher As New ManagementObjectSearcher(oManagementScope, oSelectQuery)
			Dim oObjectCollection As ManagementObjectCollection = oObjectSearcher.Get()
			Try
				' Only the delete loop is guarded; connection and query errors propagate to the
				' caller.
				If oObjectCollection.Count <> 0 Then
					For Each oManagementObject As ManagementObject In oObjectCollection
						oManagementObject.Delete()
					Next
				End If
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Critical)
			End Try

		End Sub
		Public Shared Sub SetDefaultPrinter(sPrinterName As String)

			oManagementScope = New ManagementScope(ManagementPath.DefaultPath)
			oManagementScope.Connect()
			Dim oSelectQuery As New SelectQuery()
			' The line break and tabs inside the query are whitespace that WQL ignores.
			oSelectQuery.QueryString = "SELECT * FROM Win32_Printer WHERE Name = " & vbCrLf & vbTab & vbTab & vbTab &
			 "'" + sPrinterName.Replace("\", "\\").Replace("'", "\'") & "'"
			Dim oObjectSearcher As New ManagementObjectSearcher(oManagementScope, oSelectQuery)
			Dim oObjectCollection As ManagementObjectCollection = oObjectSearcher.Get()
			If oObjectCollection.Count <> 0 Then
				For Each oManagementObject As ManagementObject In oObjectCollection
					'Make this printer the Default Printer
					Dim args() As Object = New Object() {sPrinterName}
					oManagementObject.InvokeMethod("SetDefaultPrinter", args)
					' Only the first matching printer is used before leaving.
					Return
				Next
			End If

		End Sub

		''' <summary>
		''' Returns a List(Of printer) typed as Object, or Nothing after a message box if reading
		''' any row fails. Name and PortName go through ToString, so a null there fails the whole
		''' call; the rest are assigned as returned.
		''' </summary>
		Public Shared Function getprinters() As Object


			Dim result As New List(Of printer)
			oManagementScope = New ManagementScope(ManagementPath.DefaultPath)
			oManagementScope.Connect()
			Dim oSelectQuery As New SelectQuery()
			oSelectQuery.QueryString = "SELECT * FROM Win32_Printer"
			Dim oObjectSearcher As New ManagementObjectSearcher(oManagementScope, oSelectQuery)
			Dim oObjectCollection As ManagementObjectCollection = oObjectSearcher.Get()
			Try
				For Each oManagementObject As ManagementObject In oObjectCollection
					Dim aa As New printer
					aa.name = oManagementObject("Name").ToString
					aa.portname = oManagementObject("PortName").ToString
					aa.drivername = oManagementObject("DriverName")
					aa.deviceid = oManagementObject("DeviceID")
					aa.isShared = oManagementObject("Shared")
					aa.isdefault = oManagementObject("Default")
					aa.sharedname = oManagementObject("ShareName")
					result.Add(aa)
				Next
				Return result
			Catch ex As Exception
				MsgBox(ex.Message)
				Return Nothing
			End Try

		End Function

		Public Shared Sub RunRundll(printer As String, command As Integer)
			Try
				' Embedded quotes are stripped because each command wraps the name in its own
				' quotes. Shell style 2 starts the window minimized with focus, and only case 6
				' waits for rundll32 to exit. Command values outside 1 to 6 do nothing.
				If printer IsNot Nothing Then printer = printer.Replace("""", "")
				Select Case command
					Case 1 'Show properties
						Shell("rundll32 printui.dll,PrintUIEntry /p /n """ + printer + """", 2)
					Case 2 'Set as default
						Shell("rundll32 printui.dll,PrintUIEntry /y /n """ + printer + """", 2)
					Case 3 'Printer Queue
						Shell("RUNDLL32 PRINTUI.DLL,PrintUIEntry /o /n """ + printer + """", 2)
					Case 4 'Add printer
						Shell("RUNDLL32 PRINTUI.DLL,PrintUIEntry /il", 2)
					Case 5 'Remove printer
						Shell("RUNDLL32 PRINTUI.DLL,PrintUIEntry /dl /n """ + printer + """", 2)
					Case 6 'Print test page
						Shell("RUNDLL32 PRINTUI.DLL,PrintUIEntry /k /n """ + printer + """", 2, True)
				End Select
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Critical)
			End Try
		End Sub

		''' <summary>
		''' Returns a printer filled from the last matching row, an empty printer when nothing
		''' matches, or Nothing on any error. Because DriverName and DeviceID also go through
		''' ToString here, a null in those yields Nothing.
		''' </summary>
		Public Shared Function GetPrinterInfo(sPrinterName As String)
			Try

				oManagementScope = New ManagementScope(ManagementPath.DefaultPath)
				oManagementScope.Connect()
				Dim oSelectQuery As New SelectQuery()
				oSelectQuery.QueryString = "SELECT * FROM Win32_Printer " & vbCrLf & vbTab &
				   "WHERE Name = '" + sPrinterName.Replace("\", "\\").Replace("'", "\'") & "'"
				Dim oObjectSearcher As New ManagementObjectSearcher(oManagementScope, oSelectQuery)
				Dim oObjectCollection As ManagementObjectCollection = oObjectSearcher.Get()
				Dim ss As printer
				ss = New printer
				For Each oManagementObject As ManagementObject In oObjectCollection
					ss.name = oManagementObject("Name").ToString
					ss.portname = oManagementObject("PortName").ToString
					ss.drivername = oManagementObject("DriverName").ToString
					ss.deviceid = oManagementObject("DeviceID").ToString
					ss.isShared = oManagementObject("Shared")
					ss.isdefault = oManagementObject("Default")

					ss.sharedname = oManagementObject("ShareName")
				Next
				Return ss

			Catch ex As Exception
				Return Nothing
			End Try

		End Function

		Public Shared Function IsPrinterInstalled(sPrinterName As String) As Boolean
			oManagementScope = New ManagementScope(ManagementPath.DefaultPath)
			oManagementScope.Connect()
			Dim oSelectQuery As New SelectQuery()
			oSelectQuery.QueryString = "SELECT * FROM Win32_Printer WHERE Name = '" & sPrinterName.Replace("\", "\\").Replace("'", "\'") & "'"
			Dim oObjectSearcher As New ManagementObjectSearcher(oManagementScope, oSelectQuery)
			Dim oObjectCollection As ManagementObjectCollection = oObjectSearcher.Get()
			' True when at least one printer matches the escaped name; connection or query errors
			' are not caught.
			Return oObjectCollection.Count > 0

		End Function

	End Class
End Class
