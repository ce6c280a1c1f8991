Imports PrileRex.Core.Products
Imports ThinKiosk.Common
Imports ThinKiosk.Configuration.Profile
Imports ThinKiosk.UI

Namespace Shell

    ' The policy groups, checked at the window's first show (behind the licence check).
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

        ' The machine service applies the policy groups with the licence checked as the shell checks it: a profile
        ' file that names another product (12, whose licence needs no key) does not pass it, so no group applies.
        <Fact>
        Public Sub ProfileFileProductTypePassesNoLicenceCheckForThePolicyGroups()
            Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "ms-" & Guid.NewGuid().ToString("N"))
            IO.Directory.CreateDirectory(folder)
            Dim profile = TKProfile.CreateDefaultProfile(ProductType.ThinKiosk)
            profile.Administration.ExcludedPolicyGroups.Enabled = True
            profile.Administration.ExcludedPolicyGroups.Data.Add("Kiosk Staff")
            IO.File.WriteAllText(IO.Path.Combine(folder, "LocalProfile.json"), Newtonsoft.Json.JsonConvert.SerializeObject(New PrileRex.Management.Interface.DeviceProfile With {.ProductType = CType(12, ProductType), .ProfileData = TKProfile.Export(profile)}))
            IO.File.WriteAllText(IO.Path.Combine(folder, "MachineService.Accounts.json"), "{'Session':'kiosk.user','Users':[{'User':'kiosk.user','Groups':['Kiosk Staff']}]}")
            Dim served = Global.MachineService.Program.Folder
            Dim comms = ProcessComms.ServiceComms
            Global.MachineService.Program.Folder = folder
            Try
                ProcessComms.ServiceComms = New ProcessComms(Function(data, timeout) System.Text.Encoding.Unicode.GetBytes(Global.MachineService.Program.Answer(System.Text.Encoding.Unicode.GetString(data))))
                Assert.False(Startup.doinclusionexclusions(Nothing))
            Finally
                Global.MachineService.Program.Folder = served
                ProcessComms.ServiceComms = comms
            End Try
        End Sub

    End Class

End Namespace
