Imports System.Linq
Imports System.Windows.Forms
Imports PrileRex.Core.Products
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.UI

Namespace Shell

    <CollectionDefinition("ShellWindow", DisableParallelization:=True)>
    Public Class ShellWindowCollection
    End Class

    ' The main window as the start creates it, on the default profile, with no machine service.
    <Collection("ShellWindow")>
    Public Class WindowTests

        Private Shared Function NewWindow() As frmWindow
            Misc.SetupLogging()
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout) Nothing)
            ThinKioskStartup._frmWindow = New frmWindow()
            Return ThinKioskStartup._frmWindow
        End Function

        <Fact>
        Public Sub AppsSwitchFromALaterLaunchSelectsTheAppsTab()
            Using f = NewWindow()
                f.tcMain.SelectedTabPage = f.tpBrowser
                f.ProcessCommandLine({"-apps"}, False)
                Assert.Same(f.tpApps, f.tcMain.SelectedTabPage)
            End Using
        End Sub

        <Fact>
        Public Sub DoLayoutHidesTheButtonsTheProfileHides()
            Using f = NewWindow()
                Globals.TKProfile.Appearance.RibbonStatusBar.HideShutdown = True
                DoLayout(f, False)
                Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Never, f.bbiShutdown.Visibility)
                Assert.NotEqual(DevExpress.XtraBars.BarItemVisibility.Never, f.bbiRestart.Visibility)
            End Using
        End Sub

        ' The unlock button opens frmUnlock; typed into through a timer, as a user would.
        Private Shared Function UnlockWith(password As String) As Boolean
            Using f = NewWindow()
                Globals.TKProfile.Administration.UnlockPassword = PrileRex.Core.Security.Squiggles.GenerateHashWithSalt("s3cret")
                f.Show()
                f.tmrTicker.Stop() ' its battery read is a Windows host call
                Dim typed As Boolean = False
                Using t As New Timer With {.Interval = 200}
                    Dim ticks As Integer = 0
                    AddHandler t.Tick, Sub()
                                           ticks += 1
                                           If ticks > 50 Then ' no answer within 10 s: every dialog is closed, the test fails instead of hanging
                                               For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                   If form IsNot f Then form.Close()
                                               Next
                                           End If
                                           For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                               If TypeOf form Is ThinKiosk.Resources.Dialogs.frmUnlock Then
                                                   If typed Then
                                                       form.DialogResult = DialogResult.Cancel
                                                   Else
                                                       typed = True
                                                       form.Controls.Find("teUnlockPassword", True)(0).Text = password
                                                       Dim ok = CType(form.Controls.Find("btnOk", True)(0), DevExpress.XtraEditors.SimpleButton)
                                                       form.BeginInvoke(New Action(AddressOf ok.PerformClick)) ' after this tick: a refusal's message box is modal
                                                   End If
                                               ElseIf form.GetType().Name.Contains("MessageBox") Then
                                                   form.Close()
                                               End If
                                           Next
                                       End Sub
                    t.Start()
                    f.bbiUnlock.PerformClick()
                    t.Stop()
                End Using
                Application.DoEvents()
                Return f.rpAdmin.Visible AndAlso f.Ribbon.SelectedPage Is f.rpAdmin
            End Using
        End Function

        <Fact>
        Public Sub UnlockOpensTheAdminPageOnlyWithTheRightPassword()
            Assert.True(UnlockWith("s3cret"))
            Assert.False(UnlockWith("wrong"))
        End Sub

        ' The volume controls reach Core Audio through 003's AudioDevices. Without COM its enumerator
        ' is missing, which is logged, and with no device the mute button and volume bars stay disabled.
        <Fact>
        Public Sub VolumeControlsReachCoreAudioAndStayDisabledWithoutIt()
            Dim lines As New List(Of String)
            Dim logger As New PrileRex.Core.Logging.Logger With {.LoggingSeverity = PrileRex.Core.Logging.LoggingSeverity.Warning}
            logger.EnableTracing()
            logger.EnableCallback(Sub(time, pid, tid, product, severity, category, method, message) lines.Add(method & ": " & message))
            Dim previous = PrileRex.Core.Logging.Logger.CLogger
            PrileRex.Core.Logging.Logger.CLogger = logger
            Try
                Using f = NewWindow()
                    f.Show()
                    f.tmrTicker.Stop()
                    Assert.False(f.bbiMuteVolume.Enabled)
                    Assert.False(f.beiVolume.Enabled)
                    Assert.False(f.bbiStatusSound.Enabled)
                End Using
            Finally
                PrileRex.Core.Logging.Logger.CLogger = previous
                Misc.SetupLogging()
            End Try
            Assert.Contains(lines, Function(l) l.StartsWith("AudioDevices: ") AndAlso l.Contains("The Windows Core Audio device enumerator (MMDevice API) is not available"))
        End Sub

    End Class

End Namespace
