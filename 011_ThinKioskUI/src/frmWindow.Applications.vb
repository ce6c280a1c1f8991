' Launches the applications behind the main window's tiles and handles the window's browser and
' ribbon events. Each tile carries its application settings in its Tag. The launch handler
' branches on the application type: it either writes a connection file and starts the client
' directly, when pass-through markers or full credentials allow it, or it shows the connector
' login dialog and passes the entered credentials to LoginHandler. A launch whose branch ends
' without an escaping exception then sends one log record over the service IPC channel. A helper
' turns the tile image into a 16x16 dialog icon, and the remaining handlers log link clicks, route
' popups, block self-closing and open tabs or control panel applets.
Imports ThinKiosk.UI.BrowserCode
Imports System.ComponentModel
Imports System.IO
Imports ThinKiosk.Common.Globals
Imports ThinKiosk.Common.UI
Imports ThinKiosk.Configuration
Imports ThinKiosk.Resources
Imports System.Text
Imports ThinKiosk.Web
Imports ThinKiosk.Web.Controls
Imports PrileRex.Core.Utils.FileSystemRedirection
Imports DevExpress.XtraEditors
Imports System.IO.Compression
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration.Profile
Imports PrileRex.Connector
Imports PrileRex.Core.Utils
Imports PrileRex.Management.Interface

Partial Friend Class frmWindow
	Inherits DevExpress.XtraBars.Ribbon.RibbonForm

	'Flag used to determine if the user has logged on to the connector (or should do)

	Public Sub ApplicationHandler(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.TileItemEventArgs)
		' A failure to create the connection folder is only logged and the launch goes on, so a
		' later write into that folder can fail and be reported by its branch's own handler.
		Try
			If Not My.Computer.FileSystem.DirectoryExists(ConnectionFileLocation) Then
				My.Computer.FileSystem.CreateDirectory(ConnectionFileLocation)
			End If
		Catch ex As Exception
			Writelog("Exception creating connection file", 3)
		End Try
		Dim xtratile = CType(sender, DevExpress.XtraEditors.TileItem)
		Dim success As Boolean = False
		' The success flag decides whether to go on, not the preset instance: a Tag that is not a
		' LocalApplication makes DirectCast throw, which is logged before the method returns.
		Dim app As New Profile.LocalApplication

		Try
			app = DirectCast(xtratile.Tag, Profile.LocalApplication)
			success = True
		Catch ex As Exception
			Writelog("Exception casting app from tag: " & ex.Message, 3)
		End Try

		If Not success Then
			Writelog("Could not find app details for tile: " & xtratile.Text, 3)
			Return
		End If

		Try
			Cursor.Current = Cursors.WaitCursor
			' The detail s2 starts as the application path and each Case overwrites it: file types
			' get a label, executables their path and hosted apps their UNC path.
			Dim b As New IPCData With {.Command = [Shared].Comms.IPCCommand.Log, .i1 = 28, .s1 = app.Name, .s2 = app.ApplicationPath}
			Select Case app.Type
				Case Profile.LocalApplicationType.ICAFile
					b.s2 = "ICA File"
					'Check to see if the user specified that the launch should be handled in TK
					Dim passthroughfound As Boolean = False
					' A case-insensitive match of any line starting with the marker means the .ica
					' file is written and opened directly, with no login dialog.
					For Each s As String In app.ConnectionFile
						If s.ToLowerInvariant.StartsWith("uselocaluserandpassword") Then
							passthroughfound = True
							Writelog("found a passthrough marker for ica file, handling launch in application handler", 5)
							Exit For
						End If
					Next
					If passthroughfound Then
						Try
							' The file is named after the application Id, so launching the same
							' application again overwrites the same file.
							Dim filepath As String = ConnectionFileLocation & "\" & app.Id.ToString & ".ica"
							File.WriteAllLines(filepath, app.ConnectionFile, Encoding.Default)
							Dim launcher As New Process
							Dim launcherinfo As New ProcessStartInfo
							launcherinfo.FileName = filepath
							launcher.StartInfo = launcherinfo
							If launcher.Start Then
								Try
									' Waits up to 2.5 seconds for the new process to become idle;
									' an exception here, such as for a process with no message
									' loop, is ignored.
									launcher.WaitForInputIdle(2500)
								Catch
								End Try
							End If
						Catch ex As Exception
							Misc.RaiseMsgBox(Language.Strings.ICAFileError, Language.Strings.IcaFileErrEx & ex.Message)
						End Try
						Exit Select
					End If
					'Get the icon to place on the dialog
					Using dialogicon As Icon = CreateDialogIcon(xtratile.Image), loginform As New frmConnectorLogin With {.Text = "Launching: " & app.Name, .Icon = dialogicon}
						' OK hands the dialog's credentials to LoginHandler, while cancelling
						' clears the connection files through scrubconnectionfiles.
						If loginform.ShowDialog = DialogResult.OK Then
							LoginHandler(app, loginform.Username, loginform.Password, loginform.Domain)
						Else
							scrubconnectionfiles()
						End If
					End Using
				Case Profile.LocalApplicationType.RDPFile
					b.s2 = "RDP File"
					Dim localdomain As String = ""
					Dim userinfile As Boolean = False
					Dim passwordinfile As Boolean = False
					Dim domaininfile As Boolean = False
					' Records whether username, domain and "password 51:b:" entries exist; the
					' domain value is a lowercased copy with the prefix removed, so
					' "Domain:s:CORP" gives "corp".
					For Each s As String In app.ConnectionFile
						If s.ToLowerInvariant.StartsWith("domain:s:") Then
							domaininfile = True
							localdomain = s.ToLowerInvariant.Replace("domain:s:", "")
							Writelog("Found domain name in rdp file: " & localdomain, 5)
						ElseIf s.ToLowerInvariant.StartsWith("username:s:") Then
							userinfile = True
							Writelog("Found username name in rdp file", 5)
						ElseIf s.ToLowerInvariant.StartsWith("password 51:b:") Then
							passwordinfile = True
							Writelog("Found password in rdp file", 5)
						End If
					Next
					' A direct launch needs all three entries and the profile's
					' DontScrubCredentials option; in any other case the login dialog is shown,
					' prefilled with the domain if one was found.
					If userinfile And passwordinfile And domaininfile And Globals.TKProfile.Applications.LoginOptions.DontScrubCredentials Then
						'we can pass through
						Writelog("Found full user set of credentials in rdp file.", 5)
						Try
							'############### stop the ssl cert dialog from launching if specified in config
							If Not Globals.TKProfile.Applications.VDIConnectors.DontDisableRDSCertPrompt Then
								Try
									For Each i As String In app.ConnectionFile
										If i.ToLowerInvariant.StartsWith("full address:s") Then
											' The hostname is the third colon-separated segment,
											' so "full address:s:server01" gives "server01".
											Dim hostname As String = (i.Split(New Char() {":"c}))(2)
											Try
												' Sets the per-host value under LocalDevices to
												' 99999999 unless it already holds that value; if
												' the read throws, the write is attempted from the
												' catch block instead.
												If RegistryHandler.GetValue.GetIntValue(False, "Software\Microsoft\Terminal Server Client\LocalDevices", hostname) <> 99999999 Then
													RegistryHandler.SetValue.SetIntValue(False, "Software\Microsoft\Terminal Server Client\LocalDevices", hostname, 99999999, False, True)
												End If
											Catch ex As Exception
												RegistryHandler.SetValue.SetIntValue(False, "Software\Microsoft\Terminal Server Client\LocalDevices", hostname, 99999999, False, True)
											End Try
										End If
									Next
								Catch ex As Exception
									Writelog("Exception Encountered overloading SSL cert prompt: " & ex.Message)
								End Try
							End If
							Dim connectionfilepath As String = ConnectionFileLocation & "\" & app.Id.ToString & ".rdp"
							' Any earlier file with this name is deleted permanently, bypassing
							' the recycle bin, before the new contents are written.
							If My.Computer.FileSystem.FileExists(connectionfilepath) Then
								My.Computer.FileSystem.DeleteFile(connectionfilepath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
							End If
							File.WriteAllLines(connectionfilepath, app.ConnectionFile, Encoding.Default)
							Dim launcher As New Process
							Dim launcherinfo As New ProcessStartInfo
							launcherinfo.FileName = "c:\windows\system32\mstsc.exe"
							launcher.StartInfo = launcherinfo
							' Quoting the path keeps a folder name with spaces as a single
							' argument to mstsc.
							launcherinfo.Arguments = """" & connectionfilepath & """"
							If launcher.Start Then
								Try
									launcher.WaitForInputIdle(2500)
								Catch
								End Try
							End If
						Catch ex As Exception
							Writelog("Exception launching RDP File: " & ex.Message)
						End Try
						Exit Select
					End If
					'Get the icon to place on the dialog
					Using dialogicon As Icon = CreateDialogIcon(xtratile.Image), loginform As New frmConnectorLogin With {.Text = "Launching: " & app.Name, .Icon = dialogicon}
						If domaininfile Then
							Writelog("Placing domain name into dialog", 3)
							loginform.AddDomain(localdomain)
						End If
						If loginform.ShowDialog = DialogResult.OK Then
							LoginHandler(app, loginform.Username, loginform.Password, loginform.Domain)
						Else
							scrubconnectionfiles()
						End If
					End Using
				Case Profile.LocalApplicationType.HorizonFile
					b.s2 = "HORIZON File"
					Dim horizonpassthroughfound As Boolean = False
					For Each s As String In app.ConnectionFile
						If s.ToLowerInvariant.StartsWith("-loginascurrentuser") Then
							horizonpassthroughfound = True
							Exit For
						End If
					Next

					' Or evaluates both sides, so either the file's current-user marker or the
					' profile's LetHorizonHandleAuth option is enough to skip the login dialog.
					If horizonpassthroughfound Or Globals.TKProfile.Applications.VDIConnectors.LetHorizonHandleAuth Then
						'we can pass through
						If Not My.Computer.FileSystem.DirectoryExists(ConnectionFileLocation) Then
							My.Computer.FileSystem.CreateDirectory(ConnectionFileLocation)
						End If
						Dim filename As String = app.Name
						Try
							' Unlike the ICA and RDP files, this one is named after the
							' application name and written as ASCII.
							Dim tmpPath As String = ConnectionFileLocation & "\" & filename & ".ini"
							File.WriteAllLines(tmpPath, app.ConnectionFile.ToArray, Encoding.ASCII)
							Dim launcher As New Process
							Dim launcherinfo As New ProcessStartInfo
							launcherinfo.FileName = getviewpath()
							' An empty client path shows a message, and Exit Select skips the
							' launch; the IPC log record after the Select is still sent.
							If launcherinfo.FileName.Length = 0 Then
								Misc.RaiseMsgBox("ThinKiosk", Language.Strings.VMwareViewExeError)
								Exit Select
							End If
							launcherinfo.Arguments = "-file " & """" & tmpPath & """"
							launcher.StartInfo = launcherinfo
							If launcher.Start Then
								Try
									launcher.WaitForInputIdle(2500)
								Catch
								End Try
							End If
						Catch ex As Exception
							Misc.RaiseMsgBox(Language.Strings.ICAFileError, Language.Strings.IcaFileErrEx & ex.Message)
						End Try
						Exit Select
					End If
					'Get the icon to place on the dialog
					Using dialogicon As Icon = CreateDialogIcon(xtratile.Image), loginform As New frmConnectorLogin With {.Text = "Launching: " & app.Name, .Icon = dialogicon}
						If loginform.ShowDialog = DialogResult.OK Then
							LoginHandler(app, loginform.Username, loginform.Password, loginform.Domain)
						Else
							scrubconnectionfiles()
						End If
					End Using
				Case Profile.LocalApplicationType.Executable
					b.s2 = app.ApplicationPath
					' The command line and path go through ExpandVariables; the working directory
					' is used only if StartPath exists, otherwise it is left empty.
					Dim startinfo As New ProcessStartInfo With {.Arguments = ExpandVariables(app.CommandLine),
																.WindowStyle = app.WindowStyle,
																.FileName = ExpandVariables(app.ApplicationPath),
																.WorkingDirectory = IIf(IO.Directory.Exists(app.StartPath), app.StartPath, String.Empty)}
					Dim p As New Process With {.StartInfo = startinfo}
					' With DisableRedirection the process is started inside the Using scope, so
					' the disabled state lasts only for the Start call and the input-idle wait.
					If app.DisableRedirection Then
						Using Disable()
							If p.Start Then
								Try
									p.WaitForInputIdle(2500)
								Catch

								End Try
							End If
						End Using
					Else
						p.Start()
					End If

					' Auto-relaunch entries keep the process and its tile in DesktopHandler's
					' shared list, which is locked while the entry is added.
					If (app.AutoRelaunch) Then
						SyncLock DesktopHandler.relaunchAppList
							DesktopHandler.relaunchAppList.Add(New DesktopHandler.AppRelaunch With {.process = p, .tile = xtratile, .button = Nothing})
						End SyncLock
					End If
				Case Profile.LocalApplicationType.HostedApp

					' MapDrive is given the dialog icon, and any exception it throws is logged
					' rather than shown to the user.
					Using dialogicon As Icon = CreateDialogIcon(xtratile.Image), loginform As New frmConnectorLogin With {.Text = "Launching: " & app.Name, .Icon = dialogicon}
						b.s2 = app.UNCPath
						Try
							MapDrive(app, dialogicon)
						Catch ex As Exception
							Writelog(ex.Message)
						End Try
					End Using
			End Select
			ProcessComms.ServiceComms.ClientSend2(b)
		Catch ex As Exception
			' The cursor is reset before any message box appears, and reset again in Finally for
			' the paths that do not throw.
			Cursor.Current = Cursors.Default
			' This one Win32 error code (access denied, as for a blocked start) gets its own
			' message and skips the general error box.
			If TypeOf ex Is Win32Exception Then
				If (DirectCast(ex, Win32Exception)).NativeErrorCode = 5 Then
					Misc.RaiseMsgBox(Language.Strings.AEPErrorTitle, Language.Strings.AEPErrorMessage)
					Return
				End If
			End If
			Misc.RaiseMsgBox(Language.Strings.GeneralErrorTitle, ex.Message)
		Finally
			Cursor.Current = Cursors.Default
		End Try
	End Sub

	<System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="DestroyIcon")>
	Private Shared Function DestroyDialogIconHandle(ByVal hIcon As IntPtr) As Boolean
	End Function

	''' <summary>
	''' Resizes the image to 16x16 and takes an HICON from it, then clones an Icon so that the
	''' returned object does not depend on the handle destroyed in Finally. Callers own the result
	''' and dispose of it in their Using blocks.
	''' </summary>
	Private Function CreateDialogIcon(ByVal source As Image) As Icon
		Dim bmp As Bitmap = CType(ImageHandler.ResizeImage(CType(source, Bitmap), New Size With {.Width = 16, .Height = 16}, True), Bitmap)
		Try
			Dim hIcon As IntPtr = bmp.GetHicon
			Try
				Using tmp As Icon = Icon.FromHandle(hIcon)
					Return CType(tmp.Clone, Icon)
				End Using
			Finally
				' DestroyIcon is user32's: where no user32 exists (Mono) the handle is left to the bitmap's library.
				Try : DestroyDialogIconHandle(hIcon) : Catch ex As EntryPointNotFoundException : End Try
			End Try
		Finally
			' ResizeImage may return the source bitmap itself, and this check keeps the tile's own
			' image from being disposed.
			If Not ReferenceEquals(bmp, source) Then bmp.Dispose()
		End Try
	End Function

	Public Sub webBrowserControl_LinkSelected(sender As Object, e As LinkSelectedEventArgs) Handles webBrowserControl.LinkSelected
		Try
			' Sends a log record with code 18 plus the site name and URI; a failure is only
			' logged, so a link click never raises an error.
			Dim b As New IPCData With {.Command = [Shared].Comms.IPCCommand.Log, .i1 = 18, .s1 = e.Site.Name, .s2 = e.Site.Uri}
			ProcessComms.ServiceComms.ClientSend2(b)
		Catch ex As Exception
			Writelog("exception in urlbuttonhandler: " & ex.Message, 1)
		End Try
	End Sub

	Private Sub webBrowserControl_BeforePopUp(sender As Object, e As BrowserPopUpEventArgs) Handles webBrowserControl.BrowserPopUp
		Writelog(String.Format("A popup was requested on a popup dialog, engine:{0}", e.Browser.Engine), 3)

		' With UseDefaultWindow the browser engine opens its own window; otherwise a popup form
		' using the same engine is shown, owned by this window, and its registration result goes
		' back through e.State.
		If e.UseDefaultWindow Then
			Writelog("Default popup window is being used", 3)
			Return
		End If

		Writelog("Creating popup window", 3)
		Dim form As New frmPopUp(e.Browser.Engine)
		form.Show(Me)
		e.State = form.RegisterAsPopUp(e.Url)
	End Sub

	Private Sub webBrowserControl_UrlBlocked(sender As Object, e As UrlBlockedEventArgs) Handles webBrowserControl.UrlBlocked
		CommonUrlBlockedHandler(Me, e)
	End Sub

	Private Shared Sub webBrowserControl_WindowClosing(sender As Object, e As CancelEventArgs) Handles webBrowserControl.WindowClosing
		Writelog("the main browser attempted to close itself, cancelling", 5)
		' Cancelling keeps the main browser control alive whenever its page asks to close the
		' window.
		e.Cancel = True
	End Sub

	Private Sub BarButtonItem8_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiBrowserTab.ItemClick, bbiBrowserrib.ItemClick
		browsertabbutton()
	End Sub

	Private Sub BarButtonItem9_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiAppTab.ItemClick, bbiAppsrib.ItemClick
		appstabbutton()
	End Sub

	Public Sub browsertabbutton()
		tpBrowser.Show()
	End Sub

	Public Sub appstabbutton()
		tpApps.Show()

		' The connector logon is shown on switching to the apps tab only when the profile asks for
		' it and no connector logon has happened yet.
		If Globals.TKProfile.Applications.LoginOptions.ShowOnAppsTabSwitch AndAlso Not _connectorLoggedOn Then
			ConnectorShowLogon()
		End If
	End Sub

#Region "DisplayChange"
	Public Sub displaybutton()
		' A configured custom display command takes precedence; otherwise the built-in display
		' dialog needs both the profile option and an enterprise licence, and if either is missing
		' desk.cpl is opened.
		If vcustomdisplaycommandenabled Then
			Writelog("invoking custom display command (" & vcustomdisplaycommandpath & ")", 5)
			Try
				Shell(CStr(ExpandVariables(vcustomdisplaycommandpath)), AppWinStyle.MinimizedFocus)
			Catch ex As Exception
				Writelog("Exception launching custom display path: " & ex.Message, 3)
			End Try
		Else
			If Globals.TKProfile.Appearance.RibbonStatusBar.UseThinKioskDisplaySettings And IsEnterpriseLicensed Then
				Dim displaySettings As New Display.ChangeDisplaySettings()
				displaySettings.ShowDialog()
				Return
			End If
			'not using custom code for display changes, launching control panel
			Shell("control desk.cpl", AppWinStyle.MinimizedFocus)
		End If
	End Sub

	Private Sub bbiMouse_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiMouse.ItemClick
		' Opens the mouse applet minimized with focus and logs that the ribbon launched it.
		Shell("control main.cpl", AppWinStyle.MinimizedFocus)
		Writelog("launched mouse from ribbon", 5)
	End Sub

	Private Sub bbiKeyboard_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiKeyboard.ItemClick
		' Opens the keyboard settings through rundll32 with the same window style as the other
		' applets.
		Shell("rundll32.exe shell32.dll,Control_RunDLL input.dll", AppWinStyle.MinimizedFocus)
		Writelog("launched keyboard from ribbon", 5)
	End Sub

	Private Sub bbiDisplay_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiDisplay.ItemClick
		Writelog("display panel launched from ribbon", 5)
		displaybutton()
	End Sub

#End Region

End Class
