' Fills an About dialog with host, user, browser, client-component and profile details, license
' fields, a table of binary file versions and a product version read from the registry. The
' constructor picks the banner image by whether a product capability is enabled, then expands
' macros in the form after the designer controls exist. The Load handler does the rest, calling
' additems once for the application folder and once for its asa subfolder.
Imports ThinKiosk.Common
Imports ThinKiosk.Common.Licensing
Imports ThinKiosk.Configuration
Imports PrileRex.Core
Imports PrileRex.Core.Products
Imports PrileRex.Core.Utils

Friend Class frmAbout
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        If ProductManager.IsEnabled(ProductCapabilities.SingleRDSWebAppMode) Then
            PictureBox2.BackgroundImage = My.Resources.SRWAbout


        Else
            PictureBox2.BackgroundImage = My.Resources.tkabout
        End If
        ' Add any initialization after the InitializeComponent() call.
        WinFormsExtensions.ExpandMacros(Me)
    End Sub

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        lcComputerName.Text = versions.GetHostName
        lcIP.Text = versions.GetHostIP

        lcBrowser.Text = String.Format("{0} (IE) / {1} (Chromium)", Web.WebManager.GetInternetExplorerVersion("Unknown"), Web.WebManager.GetChromiumVersion("Unknown"))
        lcUser.Text = Misc.GetMyUserName

        lcmp.Text = versions.getWMPversion
        lcreceiver.Text = versions.GetICAClientVersion
        lcFlash.Text = versions.getflashversion
        lcHorizon.Text = versions.getHorizonVersion
        lcProfileRevision.Text = versions.getProfileRevision
        lcProfileName.Text = versions.getProfileName
        ' License fields are filled only when a company is set; otherwise the controls keep their
        ' designer values.
        If ThinKioskLicense.Company IsNot Nothing Then
            teCompany.Text = ThinKioskLicense.Company
            teSeats.Text = ThinKioskLicense.Count.ToString
            ' The edition enum's integer value is used directly as a combo index, so the enum
            ' order must match the combo's item order. Indexes 1, 3, 4 and 6 show an expiry date,
            ' 2 and 5 a subscription date, and any other index neither.
            cbeType.SelectedIndex = CType(ThinKioskLicense.EditionType, Integer)
            If cbeType.SelectedIndex = 1 Or cbeType.SelectedIndex = 3 Or cbeType.SelectedIndex = 4 Or cbeType.SelectedIndex = 6 Then
                deExpiry.DateTime = ThinKioskLicense.Expiry.Date
            ElseIf cbeType.SelectedIndex = 2 Or cbeType.SelectedIndex = 5 Then
                deSubscription.DateTime = ThinKioskLicense.SubscriptionDate.Date
            End If
        End If


        ' Clearing first keeps a repeated load from duplicating rows.
        lv.Items.Clear()
        additems(IO.Directory.GetFiles(My.Application.Info.DirectoryPath))

        ' If GetFiles fails here, for example because the asa folder is absent, the failure is
        ' logged at level 3 and the list keeps the main folder's entries.
        Try
            additems(IO.Directory.GetFiles(My.Application.Info.DirectoryPath & "\asa"))
        Catch ex As Exception
            Misc.Writelog("Exception adding ASA path for file query:" & ex.Message, 3)
        End Try

        lblThinKioskVersion.Text = ""
        ' Any failure reading the registry leaves the label empty.
        Try
            Dim verstring As String = RegistryHandler.GetValue.GetStringValue(True, "SOFTWARE\ThinKiosk", "Version", False)
            Try
                Dim u As New Version(verstring)
                If u.Build = 0 Then
                    lblThinKioskVersion.Text = String.Format("v{0}.{1}", u.Major, u.Minor)

                Else
                    lblThinKioskVersion.Text = String.Format("v{0}.{1}.{2}", u.Major, u.Minor, u.Build)

                End If
            Catch ex As Exception
                lblThinKioskVersion.Text = "v" & verstring
            End Try
        Catch ex As Exception

        End Try
    End Sub

    Public Sub additems(list As String())

        For Each item As String In list
            ' Extensions are matched case-insensitively, and any path containing "devexpress",
            ' including in folder names, is skipped.
            If (item.ToLowerInvariant.EndsWith(".exe") Or item.ToLowerInvariant.EndsWith(".dll")) AndAlso Not item.ToLowerInvariant.Contains("devexpress") Then
                ' A file whose version info cannot be read is logged at level 1 and skipped, so
                ' the remaining files are still listed.
                Try
                    Dim temp As New ListViewItem
                    Dim vas As FileVersionInfo = FileVersionInfo.GetVersionInfo(item)
                    Dim fname As String() = vas.FileName.Split("\"c)
                    Dim name As String = fname(fname.Length - 1)
                    temp.Text = name
                    temp.SubItems.Add(vas.FileVersion)
                    lv.Items.Add(temp)
                Catch ex As Exception
                    Misc.Writelog("Getting binary version failed: " & item & " " & ex.Message, 1)
                End Try
            End If
        Next item
    End Sub


End Class
