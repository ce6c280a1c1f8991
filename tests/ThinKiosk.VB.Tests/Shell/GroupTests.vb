Imports PrileRex.Core.Products
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.UI

Namespace Shell

    ' J011.59: the policy groups, checked at the window's first show (behind the licence check).
    <Collection("ShellWindow")>
    Public Class GroupTests

        ' A user in none of the profile's included groups gets the kiosk unlocked at the first show.
        <Fact>
        Public Sub UserOutsideTheIncludedGroupsGetsTheKioskUnlocked()
            Misc.SetupLogging()
            Globals.TKProfile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            Globals.TKProfile.Applications.LoginOptions.DontAutoLoginAtStartup = True
            Globals.TKProfile.Administration.IncludedPolicyGroups.Enabled = True
            Globals.TKProfile.Administration.IncludedPolicyGroups.Data.Add("Kiosk users of nowhere")
            ThinKiosk.UI.Variables._osv = New PrileRex.Core.Utils.OSDetection()
            ThinKiosk.UI.Variables.hasshown = False ' as at the program's start
            ThinKiosk.UI.Variables.IHaveNoProfile = False
            Dim sent As New List(Of IPCData)
            ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout)
                                                             sent.Add(Newtonsoft.Json.JsonConvert.DeserializeObject(Of IPCData)(System.Text.Encoding.Unicode.GetString(data)))
                                                             Return Nothing
                                                         End Function)
            Globals.IsEnterpriseLicensed = True ' a test begins behind the licence check
            Try
                ThinKioskStartup._frmWindow = New frmWindow()
                Using f = ThinKioskStartup._frmWindow
                    f.Show()
                    f.tmrTicker.Stop()
                    System.Windows.Forms.Application.DoEvents()

                    Assert.True(f.rpAdmin.Visible)
                    Assert.Contains(sent, Function(d) d.Command = [Shared].Comms.IPCCommand.ADMINACTION AndAlso d.i1 = 2 AndAlso d.b1) ' 2: unlocked for a group
                End Using
            Finally
                Globals.IsEnterpriseLicensed = False
            End Try
        End Sub

    End Class

End Namespace
