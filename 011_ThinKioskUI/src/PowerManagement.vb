' Turns the Windows last-input tick from GetLastInputInfo into whole seconds of idle time.
' HasIdleTimeElapsed builds on GetIdletime and compares the result with the profile's idle
' threshold. When a desktop has recently ended, it can cap idle time at the seconds since that
' ended. The tuple's action matters only when Timeout is True; otherwise ReturnToLogin is returned
' as a filler.
Imports System.Runtime.InteropServices
Imports ThinKiosk.Common

Module PowerManagement

	<StructLayout(LayoutKind.Sequential)>
	Public Structure LASTINPUTINFO
		''' <summary>
		''' Must hold the structure's size (8 bytes) before the call, which both readers set via
		''' Marshal.SizeOf.
		''' </summary>
		Public cbSize As UInteger
		Public dwTime As UInteger
	End Structure

	<DllImport("User32.dll")>
	Public Function GetLastInputInfo(ByRef lii As LASTINPUTINFO) As Boolean
	End Function

	Public Function GetIdletime() As UInteger
		Dim currentidle As UInteger
		Dim lastinit As New LASTINPUTINFO
		Dim js As New ConvertUnion

		lastinit = New LASTINPUTINFO
		lastinit.cbSize = Convert.ToUInt32(Runtime.InteropServices.Marshal.SizeOf(lastinit))

		GetLastInputInfo(lastinit)

		' TickCount is written through Int32 and read back through UInt32 so it can be compared
		' with the unsigned dwTime.
		js.Int32 = Environment.TickCount

		' A current tick below the last-input tick means the 32-bit counter wrapped. Example:
		' dwTime 4294963200, now 3000 gives 4294967295 - 4294963200 + 3000 = 7095 ms, so 7 s.
		If js.UInt32 < lastinit.dwTime Then
			currentidle = (&HFFFFFFFFUI - lastinit.dwTime + js.UInt32) / 1000
		Else
			' "/" yields a Double and assigning it to UInteger rounds to nearest even: 1500 ms
			' gives 2 and 2500 ms also gives 2.
			currentidle = (js.UInt32 - lastinit.dwTime) / 1000
		End If

		Return currentidle
	End Function

	Public Function GetLastInputTime() As UInteger
		Dim lastinit As New LASTINPUTINFO

		lastinit = New LASTINPUTINFO
		lastinit.cbSize = Convert.ToUInt32(Runtime.InteropServices.Marshal.SizeOf(lastinit))

		GetLastInputInfo(lastinit)

		' Raw milliseconds-since-boot tick of the last input, not converted to seconds.
		Return lastinit.dwTime
	End Function

	Public Function HasIdleTimeElapsed() As (Timeout As Boolean, Action As Configuration.Profile.PowerAction)

		If Globals.TKProfile.ComputerSettings.SessionSecurity.PerformIdleAction.Enabled Then
			Dim currentidle As Integer = PowerManagement.GetIdletime()

			If Globals.TKProfile.ComputerSettings.SessionSecurity.IdleOnlyWithNoRemoteResources Then

				' While a launched desktop is running, the idle timeout never fires.
				If Desktophandler.haslauncheddesktop Then
					Return (False, Configuration.Profile.PowerAction.ReturnToLogin)
				Else
					' Idle time is capped at the seconds since the last desktop ended. Example:
					' 600 s idle with a desktop that ended 120 s ago is compared as 120.
					If Desktophandler.LastDesktopEndedValid Then
						Dim s As Integer = DateTime.UtcNow.Subtract(Desktophandler.LastDesktopEnded).TotalSeconds
						If currentidle > s Then
							currentidle = s
						End If
					End If
				End If
			End If

			' PerformIdleAction.Data is the threshold in seconds; reaching it exactly counts as
			' timed out.
			If currentidle >= Globals.TKProfile.ComputerSettings.SessionSecurity.PerformIdleAction.Data Then
				Writelog("Idle Timeout Hit", 3)
				Return (True, Globals.TKProfile.ComputerSettings.SessionSecurity.PerformIdleActionAction)
			Else
				Return (False, Configuration.Profile.PowerAction.ReturnToLogin)
			End If

		Else
			Return (False, Configuration.Profile.PowerAction.ReturnToLogin)
		End If

	End Function

End Module
