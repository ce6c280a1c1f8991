' Builds a thin full-width strip at the top of the primary screen's working area that mirrors the
' main ribbon window. On load, it copies the window's title and turns each visible group on the
' first ribbon page into a drop-down submenu of that group's visible items, with a blank spacer
' after each. It also copies the main window's lock, connection, battery, WiFi and time
' indicators, and a timer keeps the time caption current. Bar1's LinkAdded handler styles each
' link as Load adds it, so a submenu must be filled before it is added to Bar1.
Imports DevExpress.XtraBars

Friend Class frmPopDown
    Private Sub Bar1_LinkAdded(sender As Object, e As LinkEventArgs) Handles Bar1.LinkAdded

        ' Exact type comparison is used, so a subclass of BarSubItem falls through to the other
        ' branches. Child links are restyled here, so only links already in the submenu when it
        ' reaches Bar1 are affected.
        If e.Link.Item.[GetType]() = GetType(BarSubItem) Then
            Dim bsi As BarSubItem = CType(e.Link.Item, BarSubItem)

            For Each bli As Object In bsi.ItemLinks
                If bli.[GetType]() Is GetType(BarButtonItemLink) Then
                    CType(bli, BarButtonItemLink).UserPaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
                ElseIf bli.[GetType]() Is GetType(BarEditItemLink) Then
                    CType(bli, BarEditItemLink).UserPaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
                End If
            Next
        ElseIf Not e.Link.Item.[GetType]() = GetType(BarStaticItem) Then
            e.Link.BeginGroup = True
            e.Link.Item.Alignment = BarItemLinkAlignment.Right
        End If
    End Sub

    Private Sub frmPopDown_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim p As New Point()
        p.X = Screen.PrimaryScreen.WorkingArea.X
        p.Y = Screen.PrimaryScreen.WorkingArea.Y
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Location = p
        Me.Height = 28

        ' This single blank item is reused as a spacer; each Add creates another link to the same
        ' item, so one spacer sits after the title and after every submenu.
        Dim bsi0 As New BarStaticItem()
        bsi0.Caption = "    "
        ' Assumes Bar1 already holds at least one link from the designer; the first one shows the
        ' main window's title.
        CType(Me.Bar1.ItemLinks(0), BarItemLink).Caption = ThinKiosk.UI.ThinKioskStartup._frmWindow.Text
        Me.Bar1.ItemLinks.Add(bsi0)

        For Each rpg As DevExpress.XtraBars.Ribbon.RibbonPageGroup In ThinKiosk.UI.ThinKioskStartup._frmWindow.Ribbon.Pages(0).Groups

            Dim bsi As New BarSubItem()
            Dim caption As String = rpg.Text
            bsi.Caption = caption
            ' Hidden groups are skipped entirely, and within a visible group only items whose
            ' visibility is Always are copied.
            If rpg.Visible Then
                For Each bli As Object In rpg.ItemLinks
                    If bli.[GetType]() Is GetType(BarButtonItemLink) Then
                        Dim tmp As BarButtonItemLink = CType(bli, BarButtonItemLink)
                        If tmp.Item.Visibility = BarItemVisibility.Always Then
                            bsi.ItemLinks.Add(tmp.Item)
                        End If
                    ElseIf bli.[GetType]() Is GetType(BarStaticItemLink) Then
                        Dim tmp As BarStaticItemLink = CType(bli, BarStaticItemLink)
                        If tmp.Item.Visibility = BarItemVisibility.Always Then
                            ' Static items are added with BeginGroup set, so a separator is drawn
                            ' above them inside the submenu.
                            bsi.ItemLinks.Add(tmp.Item, True)
                        End If

                    ElseIf bli.[GetType]() Is GetType(BarEditItemLink) Then
                        Dim tmp As BarEditItemLink = CType(bli, BarEditItemLink)
                        If tmp.Item.Visibility = BarItemVisibility.Always Then
                            bsi.ItemLinks.Add(tmp.Item)
                        End If
                    End If
                Next

                ' A group with no visible items produces no submenu and no spacer, so the bar
                ' never shows an empty drop-down.
                If bsi.ItemLinks.Count >= 1 Then
                    Me.Bar1.ItemLinks.Add(bsi)
                    Me.Bar1.ItemLinks.Add(bsi0)
                End If
            End If

        Next

        ' The lock button mirrors the main window's unlock button, and clicking it clicks that
        ' button.
        If ThinKiosk.UI.ThinKioskStartup._frmWindow.bbiUnlock.Visibility = BarItemVisibility.Always Then
            Me.bbiLock.Visibility = BarItemVisibility.Always
        Else
            Me.bbiLock.Visibility = BarItemVisibility.Never
        End If
        If ThinKiosk.UI.ThinKioskStartup._frmWindow.bbiConnection.Visibility = BarItemVisibility.Always Then
            Me.bbiConnection.Visibility = BarItemVisibility.Always
            Me.bbiConnection.ImageIndex = ThinKiosk.UI.ThinKioskStartup._frmWindow.bbiConnection.ImageIndex
        Else
            Me.bbiConnection.Visibility = BarItemVisibility.Never
        End If

        If ThinKiosk.UI.ThinKioskStartup._frmWindow.bbiBattery.Visibility = BarItemVisibility.Always Then
            Me.bbiBattery.Visibility = BarItemVisibility.Always
            Me.bbiBattery.ImageIndex = ThinKiosk.UI.ThinKioskStartup._frmWindow.bbiBattery.ImageIndex
            Me.bbiBattery.Hint = ThinKiosk.UI.ThinKioskStartup._frmWindow.bbiBattery.Hint
        Else
            Me.bbiBattery.Visibility = BarItemVisibility.Never
        End If

        If ThinKiosk.UI.ThinKioskStartup._frmWindow.bbiwifistatus.Visibility = BarItemVisibility.Always Then
            Me.bbiWiFi.Visibility = BarItemVisibility.Always
            Me.bbiWiFi.ImageIndex = ThinKiosk.UI.ThinKioskStartup._frmWindow.bbiwifistatus.ImageIndex
            Me.bbiWiFi.Hint = ThinKiosk.UI.ThinKioskStartup._frmWindow.bbiwifistatus.Hint
        Else
            Me.bbiWiFi.Visibility = BarItemVisibility.Never
        End If

        If ThinKiosk.UI.ThinKioskStartup._frmWindow.bsiTime.Visibility = BarItemVisibility.Always Then
            Me.bbiTime.Visibility = BarItemVisibility.Always
            Me.bbiTime.Caption = ThinKiosk.UI.ThinKioskStartup._frmWindow.bsiTime.Caption
            ' The timer only runs when the time is shown; each tick copies the main window's time
            ' caption.
            If Not Me.tiPopDown.Enabled = True Then Me.tiPopDown.Start()
        Else
            Me.bbiTime.Visibility = BarItemVisibility.Never
        End If

        If PrileRex.Core.Products.ProductManager.IsEnabled(PrileRex.Core.Products.ProductCapabilities.PrileRexRadio) Then
            ' When this capability is enabled, the static item uses a different image from the
            ' image list.
            Me.BarStaticItem1.ImageOptions.ImageIndex = 65
        End If

    End Sub

    Private Sub bbiClose_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiClose.ItemClick
        Me.Close()
    End Sub
    Private Sub bbiLock_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiLock.ItemClick
        ThinKiosk.UI.ThinKioskStartup._frmWindow.bbiUnlock.PerformClick()
    End Sub

    Private Sub bbiWiFi_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiWiFi.ItemClick
        Try
            ' In airplane mode the click does nothing.
            If PrileRex.Core.Utils.Environment.IsAirplaneMode() Then Exit Sub
            If Common.Globals.TKProfile.ComputerSettings.SessionSettings.UseWindowsNetworkSettings Then
                ThinKiosk.WiFi.frmWiFi.ShowWindowsNetworking(Common.Globals.TKProfile.ComputerSettings.SessionSettings.EnableUWPSupport)
            Else
                ' The custom dialog opens 20 pixels below the top-left corner of the clicked link.
                ' It is used only when the profile does not route to the Windows network settings.
                Dim f As New ThinKiosk.WiFi.frmWiFi(Common.Globals.TKProfile.ComputerSettings.SessionSettings.DontAllowWiFiChanges, e.Link.ScreenBounds.X, e.Link.ScreenBounds.Y + 20, Variables._wifiStatus.Available, Common.Globals.TKProfile.ComputerSettings.SessionSettings.HideOpenConnectionsLink, True)
                f.Show()
            End If

        Catch ex As Exception
            ' Failures are logged at level 1 instead of propagating out of the click handler.
            Misc.Writelog(String.Format("exception showing WiFi dailog: {0}", ex.Message), 1)
        End Try
    End Sub

    Private Sub tiPopDown_Tick(sender As Object, e As EventArgs) Handles tiPopDown.Tick
        Me.bbiTime.Caption = ThinKiosk.UI.ThinKioskStartup._frmWindow.bsiTime.Caption
    End Sub
End Class
