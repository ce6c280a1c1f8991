' Builds the launcher UI for configured items: tiles in the main tile control, or buttons on
' ribbon submenus, each tagged with its configuration object and wired to a click handler on
' frmWindow. The build routines share a ByRef running count, which they check against a limit
' unless the enterprise licence flag is set. They also append auto-launch items to shared lists.
' LayoutTile and declaretextelement give every tile the same look. resizetilegroups sizes rows
' from the tiles visible when it runs and places the quick find box.
Imports ThinKiosk.Common.Globals
Imports PrileRex.Core.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports ThinKiosk.Common
Imports ThinKiosk.Common.QuickFind
Imports ThinKiosk.Configuration.Profile
Module Tiles
    ''' <summary>
    ''' Places text at a fixed 82 pixels down the tile, centred, in the profile's tile text colour;
    ''' expects Globals.TKProfile to be loaded.
    ''' </summary>
    Function declaretextelement() As TileItemElement

        Dim t As New TileItemElement
        t.TextLocation = New Point(0, 82)
        t.Appearance.Normal.Options.UseTextOptions = True
        t.TextAlignment = TileItemContentAlignment.TopCenter
        t.Appearance.Normal.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        t.Appearance.Normal.ForeColor = Globals.TKProfile.Applications.TileTextColour
        Return t
    End Function

    Sub resizetilegroups(ByRef frmwindow As frmWindow)
        ' With no profile loaded, the group text colour is left unchanged and quick find stays
        ' hidden.
        Dim showquickfind As Boolean = False
        If Not Globals.TKProfile Is Nothing Then
            frmwindow.tilecApps.AppearanceGroupText.ForeColor = Globals.TKProfile.Applications.TileTextColour
            showquickfind = Globals.TKProfile.Applications.ShowQuickFind
        End If
        'Total width of the visible tiles across the page
        Dim tilewidth, leftpadding, totalwidth As Integer
        Dim tx As Integer = 0
        Dim pagewidth As Integer = frmwindow.Width

        tilewidth = (CInt(frmwindow.tilecApps.ItemSize))
        leftpadding = (frmwindow.tilecApps.ItemPadding.Left)

        totalwidth = tilewidth + leftpadding

        ' tx adds one group indent per non-empty group, plus tile width and left padding for each
        ' visible tile: the width of a single row holding them all.
        Dim space As Integer = frmwindow.tilecApps.IndentBetweenGroups
        For Each tg As TileGroup In frmwindow.tilecApps.Groups
            If tg.Items.Count > 0 Then
                tx += space
            End If
            For Each tt As TileItem In tg.Items
                If tt.Visible Then
                    tx += totalwidth
                End If
            Next
        Next

        ' Rows follow how many page widths tx fills. With tx 2300 and a page of 1000, 2.3 + 1 =
        ' 3.3 is stored as 3 rows. Over half a page gives 2 rows; otherwise RowCount keeps its
        ' current value.
        If tx > pagewidth Then
            frmwindow.tilecApps.RowCount = tx / pagewidth + 1
        ElseIf tx > pagewidth / 2 Then
            frmwindow.tilecApps.RowCount = 2
        End If

        With frmwindow.QuickFindControl
            ' Hidden when no tile width was counted, so an empty page shows no search box.
            .Visible = showquickfind And tx > 0
            If .Visible Then
                ' Pinned 12 pixels in from the top-right corner of the tile control.
                .Location = New Point(frmwindow.tilecApps.Left + (frmwindow.tilecApps.Width - frmwindow.QuickFindControl.Width) - 12, frmwindow.tilecApps.Top + 12)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Sets only the shared look, default background, medium size and caption; the builders below
    ''' assign the image, tag and click handler.
    ''' </summary>
    Function LayoutTile(ByVal title As String) As TileItem
        ' This method creates a new tile item.

        Dim TI As TileItem
        Dim TI_Element As TileItemElement

        ' Create a new tile item.
        TI = New TileItem()

        'create tile element - the text used as the name.
        TI_Element = Tiles.declaretextelement

        'set style property of tile
        TI.ImageAlignment = TileItemContentAlignment.MiddleCenter

        TI.BackgroundImage = My.Resources.tbox64
        TI.BackgroundImageAlignment = TileItemContentAlignment.MiddleCenter


        ' Set it's appearance
        TI.AppearanceItem.Normal.BackColor = Color.Transparent
        TI.AppearanceItem.Normal.BorderColor = Color.Transparent
        TI.AllowAnimation = False
        TI.AllowSelectAnimation = False
        TI_Element.Text = title

        ' Add the element's collection.
        TI.Elements.Add(TI_Element)
        'setup item appearance

        TI.AppearanceItem.Normal.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        TI.ItemSize = TileItemSize.Medium
        Return (TI)

    End Function

    ''' <summary>
    ''' Adds a local application as a tile, or as a ribbon button for admin-menu or ribbon items,
    ''' after checking the target and finding an icon. Whenever no icon is obtained, iconextraction
    ''' stays False and the app is skipped without counting toward the limit.
    ''' </summary>
    Sub buildapptile(ByRef frmwindow As frmWindow, ByVal appshortcut As LocalApplication, ByRef currentappcount As Integer, ByVal applimit As Integer)
        Dim applicationpath As Object
        Dim commandline As Object
        Dim appicon As Bitmap = Nothing
        Dim iconextraction As Boolean = False
        Dim fsr As FileSystemRedirection = Nothing

        ' File system redirection is turned off for the whole build when requested; the Finally
        ' block disposes it on every exit, including the early Returns.
        If appshortcut.DisableRedirection Then
            fsr = FileSystemRedirection.Disable()
        End If

        Try

            ' An empty path is logged and skipped; the expanded command line is not stored, since
            ' the tile carries the shortcut object itself.
            If appshortcut.ApplicationPath.Length > 0 Then
                applicationpath = Misc.ExpandVariables(appshortcut.ApplicationPath)
                commandline = Misc.ExpandVariables(appshortcut.CommandLine)
            Else
                Misc.Writelog("Custom tool: " & appshortcut.Name & " Command line is too short, skipping", 1)
                Return
            End If

            ' Skipped unless the expanded path exists, is explorer.exe, the raw path ends with a
            ' colon, or the app is an installed AppX package.
            If Not My.Computer.FileSystem.FileExists(applicationpath) And applicationpath.ToLowerInvariant <> "explorer.exe" And Not appshortcut.ApplicationPath.EndsWith(":") And Not appshortcut.AppXInstalled Then
                Misc.Writelog("Custom tool: " & appshortcut.Name & " application executable not found, skipping", 1)
                Return
            End If


            'check for custom icon in the TKProfile.Applications Icon subfolder, overwrites default if present
            If appshortcut.AppXInstalled Then
                ' When an icon is found, the shortcut is rewritten in place to launch explorer.exe
                ' with shell:appsFolder\ plus the package id; the local applicationpath keeps its
                ' earlier expanded value and is later used as the image key.
                Dim temp As String = Common.StoreApps.StoreApplications.GetStoreAppIconByAppNameAndId(appshortcut.ApplicationPath)
                If Not String.IsNullOrEmpty(temp) Then
                    appicon = Common.IconHelper.GetIconForFilename(temp)
                    appshortcut.CommandLine = ("shell:appsFolder\" & appshortcut.ApplicationPath)
                    appshortcut.ApplicationPath = "explorer.exe"
                    iconextraction = True
                Else
                    Misc.Writelog("Custom AppXApp: " & appshortcut.Name & " application icon not found, skipping", 1)
                End If
            ElseIf appshortcut.ApplicationPath.EndsWith(":") Then
                ' Trailing colons are trimmed and the name lower-cased before lookup, so "Foo:" is
                ' looked up as "foo".
                Dim temp As String = Common.StoreApps.StoreApplications.GetStoreAppIconByUrl(appshortcut.ApplicationPath.TrimEnd(":").ToLower)
                If Not String.IsNullOrEmpty(temp) Then
                    appicon = Common.IconHelper.GetIconForFilename(temp)
                    iconextraction = True
                Else
                    Misc.Writelog("Custom StoreApp: " & appshortcut.Name & " application icon not found, skipping", 1)
                End If
            Else
                Try
                    'assume explorer paths - don't complain if we can't extract the icon.
                    If applicationpath.ToLowerInvariant = "explorer.exe" Then
                        Misc.Writelog("A custom app was specified for explorer.exe, faking path.", 5)
                        appicon = iconextract.utils.getbesticon(Environ("windir") & "\explorer.exe")
                    ElseIf Not String.IsNullOrEmpty(appshortcut.CustomIcon) AndAlso My.Computer.FileSystem.FileExists(appshortcut.CustomIcon) Then
                        If IO.Path.GetExtension(appshortcut.CustomIcon).Equals(".exe", StringComparison.CurrentCultureIgnoreCase) Then
                            appicon = iconextract.utils.getbesticon(appshortcut.CustomIcon)
                        Else
                            appicon = IconHelper.GetIconForFilename(appshortcut.CustomIcon)
                        End If
                    ElseIf IO.Path.GetExtension(applicationpath).Equals(".exe", StringComparison.CurrentCultureIgnoreCase) Then
                        appicon = iconextract.utils.getbesticon(applicationpath)
                    Else
                        appicon = IconHelper.GetIconForFilename(applicationpath)
                    End If

                    If appicon Is Nothing Then
                        appicon = My.Resources.TileDefaultAppIcon48
                    End If

                    iconextraction = True

                Catch ex As Exception
                    ' The exception is logged and iconextraction stays False, so the exit below
                    ' skips the app.
                    Misc.Writelog("Exception extracting icon from: " & applicationpath & ". Skipping this app", 1)
                End Try

            End If

            If Not iconextraction Then Exit Sub

            ' At the limit nothing is added and the count is unchanged; only items that reached
            ' this point are counted.
            If Not IsEnterpriseLicensed And currentappcount >= applimit Then
                Misc.Writelog("Could not add application: " & appshortcut.Name & " Licensed limit exceeded", 3)
                Exit Sub
            End If

            ' Items flagged for the admin menu or the ribbon become ribbon buttons instead of
            ' tiles; both paths add one to the count.
            If Not appshortcut.AdminMenu And Not appshortcut.ShowOnRibbon Then
                currentappcount += 1

                Dim ti As TileItem = LayoutTile(appshortcut.Name)

                ' The image is stored under the path, and the tile takes the image just added by
                ' its index.
                frmwindow.icTiles.AddImage(appicon, applicationpath)
                ti.Image = DevExpress.Utils.ImageCollection.GetImageListImage(frmwindow.icTiles, frmwindow.icTiles.Images.Count - 1)
                ti.Tag = appshortcut
                ' Hidden tiles are still added, still counted and can still auto-launch.
                If appshortcut.Hide Then
                    ti.Visible = False
                End If
                If appshortcut.AutoLaunch Then
                    autolaunchlist.Add(ti)
                End If
                ' A failure adding to the group is logged, but the count was already raised and
                ' the handler is still attached.
                Try
                    frmwindow.tgApps.Items.Add(ti)
                Catch ex As Exception
                    Misc.Writelog("Could not add application to tile group: " & ex.Message, 3)
                End Try

                AddHandler ti.ItemClick, AddressOf frmwindow.ApplicationHandler
                Exit Sub
            Else
                currentappcount += 1
                Dim b As New BarButtonItem
                b.Caption = appshortcut.Name
                b.Tag = appshortcut
                ' The ribbon image is keyed by the shortcut Id, and the returned index links it to
                ' the button.
                Dim sn = frmwindow.ribbonImageCollection.Images.Add(appicon, appshortcut.Id.ToString)
                b.ImageIndex = sn
                If appshortcut.AdminMenu Then
                    frmwindow.bsiCustomAdmin.AddItem(b)
                    If appshortcut.AutoLaunch Then
                        autolaunchadminlist.Add(b)
                    End If
                    AddHandler b.ItemClick, AddressOf frmwindow.AdminApplicationHandler
                Else
                    frmwindow.bsiCustomClient.AddItem(b)
                    ' The client submenu becomes visible only once it receives an item.
                    frmwindow.bsiCustomClient.Visibility = BarItemVisibility.Always
                    If appshortcut.AutoLaunch Then
                        autolaunchClientList.Add(b)
                    End If
                    AddHandler b.ItemClick, AddressOf frmwindow.ClientApplicationHandler
                End If
                Exit Sub
            End If
        Catch ex As Exception
            ' Rethrows unchanged, so exceptions reach the caller only after Finally has restored
            ' redirection.
            Throw
        Finally
            If fsr IsNot Nothing Then
                fsr.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Takes an image already stored in icTiles under the key icaiconref, so the caller must add it
    ''' first. The tile is built before the limit check and dropped if the limit is reached; these
    ''' items never go on the ribbon.
    ''' </summary>
    Sub BuildConnectionApp(ByRef frmwindow As frmWindow, ByRef appshortcut As LocalApplication, ByRef currentappcount As Integer, ByVal applimit As Integer, ByVal icaiconref As String)
        Dim ti = LayoutTile(appshortcut.Name)
        ti.Image = DevExpress.Utils.ImageCollection.GetImageListImage(frmwindow.icTiles, icaiconref)
        If appshortcut.Hide Then
            ti.Visible = False
        End If
        If Not IsEnterpriseLicensed And currentappcount >= applimit Then
            Misc.Writelog("Could not add application: " & appshortcut.Name & " Licensed limit exceeded", 3)
            Exit Sub
        Else
            currentappcount += 1
            frmwindow.tgApps.Items.Add(ti)
            AddHandler ti.ItemClick, AddressOf frmwindow.ApplicationHandler
            ti.Tag = appshortcut
            If appshortcut.AutoLaunch Then
                autolaunchlist.Add(ti)
            End If
        End If
    End Sub

    Sub BuildWebsiteShortcut(ByRef frmwindow As frmWindow, ByRef weblinkshortcut As SecureBrowserSite, ByRef currentappcount As Integer, ByVal applimit As Integer)
        Dim ti As TileItem = LayoutTile(weblinkshortcut.Name)
        Dim appicon As Bitmap = Nothing

        ' Icon precedence: an existing custom icon file, then the site's own engine setting (IE
        ' shows the IE icon, any other engine the Chromium icon), then the profile's default
        ' engine.
        If Not String.IsNullOrEmpty(weblinkshortcut.CustomIcon) AndAlso My.Computer.FileSystem.FileExists(weblinkshortcut.CustomIcon) Then
            If IO.Path.GetExtension(weblinkshortcut.CustomIcon).Equals(".exe", StringComparison.CurrentCultureIgnoreCase) Then
                appicon = iconextract.utils.getbesticon(weblinkshortcut.CustomIcon)
            Else
                appicon = IconHelper.GetIconForFilename(weblinkshortcut.CustomIcon)
            End If
        ElseIf weblinkshortcut.BrowserEngine.Enabled Then
            If weblinkshortcut.BrowserEngine.Data = BrowserEngineTypes.IE Then
                appicon = My.Resources.Internet_Explorer
            Else
                appicon = My.Resources.Chromium_Material_Icon
            End If
        ElseIf Globals.TKProfile.SecureBrowser.DefaultBrowserEngine = BrowserEngineTypes.Chromium Then
            appicon = My.Resources.Chromium_Material_Icon
        Else
            appicon = My.Resources.Internet_Explorer
        End If

        ' Stored under the site name even when the site ends up as a ribbon button; the tile
        ' fetches it back by that name.
        frmwindow.icTiles.AddImage(appicon, weblinkshortcut.Name)
        ti.Image = DevExpress.Utils.ImageCollection.GetImageListImage(frmwindow.icTiles, weblinkshortcut.Name)
        ti.Tag = weblinkshortcut

        If weblinkshortcut.Hide Then
            ti.Visible = False
        End If

        If Not IsEnterpriseLicensed And currentappcount >= applimit Then
            Misc.Writelog("Could not add website link: " & weblinkshortcut.Name & " Licensed limit exceeded", 3)
            Exit Sub
        Else
            ' Admin or ribbon sites become buttons keyed by the site Guid, and the tile built
            ' above goes unused.
            If weblinkshortcut.AdminMenu Or weblinkshortcut.ShowOnRibbon Then
                currentappcount += 1
                Dim b As New BarButtonItem
                b.Caption = weblinkshortcut.Name
                b.Tag = weblinkshortcut
                Dim sn = frmwindow.ribbonImageCollection.Images.Add(appicon, weblinkshortcut.Guid.ToString)
                b.ImageIndex = sn
                If weblinkshortcut.AdminMenu Then
                    frmwindow.bsiCustomWebsiteAdmin.AddItem(b)
                    If weblinkshortcut.AutoLaunch Then
                        autolaunchadminlist.Add(b)
                    End If
                    AddHandler b.ItemClick, AddressOf frmwindow.AdminWebsiteLinkHandler
                Else
                    frmwindow.bsiCustomWebsite.AddItem(b)
                    frmwindow.bsiCustomWebsite.Visibility = BarItemVisibility.Always
                    If weblinkshortcut.AutoLaunch Then
                        autolaunchClientList.Add(b)
                    End If
                    AddHandler b.ItemClick, AddressOf frmwindow.ClientWebsiteLinkHandler
                End If

            Else
                currentappcount += 1
                ' With MergeAppsAndWebsites set, the tile joins the applications group; otherwise
                ' it joins the website group.
                If Globals.TKProfile.Applications.MergeAppsAndWebsites Then
                    frmwindow.tgApps.Items.Add(ti)
                Else
                    frmwindow.tgWebsite.Items.Add(ti)
                End If

                AddHandler ti.ItemClick, AddressOf frmwindow.WebBrowserLinkHandler
                ti.Tag = weblinkshortcut
                If weblinkshortcut.AutoLaunch Then
                    autolaunchlist.Add(ti)
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Adds a mapped network drive. Unlike buildapptile, it checks no path and falls back to the
    ''' default drive icon, so only an exception while loading a custom icon skips the drive.
    ''' </summary>
    Sub BuildNetworkDrive(ByRef frmwindow As frmWindow, ByVal appshortcut As LocalApplication, ByRef currentappcount As Integer, ByVal applimit As Integer)
        Dim appicon As Bitmap = Nothing
        Dim allok As Boolean = False
        Try

            If Not String.IsNullOrEmpty(appshortcut.CustomIcon) AndAlso My.Computer.FileSystem.FileExists(appshortcut.CustomIcon) Then
                If IO.Path.GetExtension(appshortcut.CustomIcon).Equals(".exe", StringComparison.CurrentCultureIgnoreCase) Then
                    appicon = iconextract.utils.getbesticon(appshortcut.CustomIcon)
                Else
                    appicon = IconHelper.GetIconForFilename(appshortcut.CustomIcon)
                End If
            End If

            If appicon Is Nothing Then
                'fall back to the default network drive icon
                appicon = My.Resources.network_drive_32x
            End If

            allok = True
        Catch ex As Exception
            Misc.Writelog("Exception extracting icon from: " + appshortcut.UNCPath + ". Skipping this app", 1)
        End Try


        If allok Then
            ' Same limit rule as the other builders: nothing is added and the count is unchanged.
            If Not IsEnterpriseLicensed And currentappcount >= applimit Then
                Misc.Writelog("Could not add application: " & appshortcut.Name & " Licensed limit exceeded", 3)
                Exit Sub
            End If

            If appshortcut.AdminMenu Or appshortcut.ShowOnRibbon Then
                currentappcount += 1
                Dim b As New BarButtonItem
                b.Caption = appshortcut.Name
                b.Tag = appshortcut
                Dim sn = frmwindow.ribbonImageCollection.Images.Add(appicon, appshortcut.Id.ToString)
                b.ImageIndex = sn
                If appshortcut.AdminMenu Then
                    frmwindow.bsiCustomAdmin.AddItem(b)
                    If appshortcut.AutoLaunch Then
                        autolaunchadminlist.Add(b)
                    End If
                    AddHandler b.ItemClick, AddressOf frmwindow.AdminApplicationHandler
                    Exit Sub
                Else
                    frmwindow.bsiCustomClient.AddItem(b)
                    frmwindow.bsiCustomClient.Visibility = BarItemVisibility.Always
                    If appshortcut.AutoLaunch Then
                        autolaunchClientList.Add(b)
                    End If
                    AddHandler b.ItemClick, AddressOf frmwindow.ClientApplicationHandler
                    Exit Sub
                End If
            Else
                currentappcount += 1
                Dim ti As TileItem = LayoutTile(appshortcut.Name)
                ' Only logs the drive letter; nothing is mapped here, and clicks go to
                ' ApplicationHandler with the shortcut in the tag.
                Misc.Writelog(String.Format("MapNetworkDrive : drive to map {0}", appshortcut.DriveLetter), 1)

                frmwindow.icTiles.AddImage(appicon, appshortcut.Name)
                ti.Image = DevExpress.Utils.ImageCollection.GetImageListImage(frmwindow.icTiles, appshortcut.Name)
                ti.Tag = appshortcut
                If appshortcut.Hide Then
                    ti.Visible = False
                End If
                If appshortcut.AutoLaunch Then
                    autolaunchlist.Add(ti)
                End If

                Try
                    frmwindow.tgApps.Items.Add(ti)
                Catch ex As Exception
                    Misc.Writelog("Could not add application to tile group: " & ex.Message, 3)
                End Try

                AddHandler ti.ItemClick, AddressOf frmwindow.ApplicationHandler

            End If
        End If
    End Sub
End Module
