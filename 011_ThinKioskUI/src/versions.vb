' Gathers version and identity strings for this kiosk, its active profile and the remote-access
' clients on the machine. It reads them from COM objects, registry values, file version resources
' and DNS. Each function stands alone. Most of them fall back to the text "Unknown" when a lookup
' throws or comes back empty, so callers get something to display.
Imports System.Net

Module versions

    Public Function getflashversion() As String
        Dim flashVersion As String

        Try
            flashVersion = CreateObject("shockwaveflash.shockwaveflash").getvariable("$version")
            flashVersion = flashVersion.Replace("WIN ", "")
            flashVersion = flashVersion.Replace(",", ".")
        Catch ex As Exception
            flashVersion = "Unknown"
        End Try
        Return flashVersion
    End Function
    Public Function getTKversion() As String
        Dim tkversion As String = ""
        Try
            tkversion = PrileRex.Core.Utils.RegistryHandler.GetValue.GetStringValue(True, "software\ThinKiosk", "Version", False)
        Catch ex As Exception
            tkversion = "Unknown"
        End Try
        ' An empty value returned without an exception is also reported as Unknown.
        If tkversion.Length = 0 Then
            Return "Unknown"
        End If
        Return tkversion
    End Function

    Public Function getHorizonVersion() As String
        Dim HorizonVersion As String = ""
        Try
            ' Returns the client install folder, not a version number. The older VMware key is
            ' tried only when reading the Omnissa key throws, not when it comes back empty.
            HorizonVersion = PrileRex.Core.Utils.RegistryHandler.GetValue.GetStringValue(True, "Software\Omnissa\Horizon", "ClientInstallPath", False)
        Catch ex As Exception
            Try
                HorizonVersion = PrileRex.Core.Utils.RegistryHandler.GetValue.GetStringValue(True, "software\VMware, Inc.\VMware VDM", "ClientInstallPath", False)
            Catch ex3 As Exception
                HorizonVersion = "Unknown"
            End Try
        End Try

        If HorizonVersion.Length = 0 Then
            Return "Unknown"
        End If
        Return HorizonVersion

    End Function

    Public Function getProfileRevision() As String
        Dim ProfileRevision As String = ""
        Try
            ProfileRevision = Variables.ActiveProfileRevision.ToString
        Catch ex As Exception
            ProfileRevision = "Unknown"
        End Try
        Return ProfileRevision

    End Function

    Public Function getProfileName() As String
        Dim profilename As String = ""
        Try
            profilename = Variables.ActiveProfileName
        Catch ex As Exception
            profilename = "Unknown"
        End Try

        If profilename.Length = 0 Then
            profilename = "Unknown"
        End If
        Return profilename

    End Function
    Public Function getWMPversion() As String
        Dim WMPVersion As String
        Dim WMPregPath As String
        WMPregPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\MediaPlayer\PlayerUpgrade"
        WMPVersion = My.Computer.Registry.GetValue(WMPregPath, "PlayerVersion", Nothing)
        ' Comparing a String to Nothing with = is also true for an empty string, so a missing
        ' value and an empty one both become Unknown.
        If WMPVersion = Nothing Then
            WMPVersion = "Unknown"
        Else
            WMPVersion = WMPVersion.Replace(",", ".")
        End If
        Return WMPVersion
    End Function
    Public Function GetICAClientVersion() As String
        Try
            ' Late-bound COM call. It throws, and so gives Unknown, when the client object cannot
            ' be created.
            Return CreateObject("citrix.ICAClient").clientversion
        Catch ex As Exception
            Return "Unknown"
        End Try



    End Function

    Public Function GetHostIP() As String

        ' Returns the first IPv4 address whose text does not begin with "169", which skips
        ' self-assigned 169.254.x.x addresses. IPv6 entries are ignored.
        For Each ad In System.Net.Dns.GetHostEntry(GetHostName).AddressList
            If ad.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                If Not ad.ToString.StartsWith("169") Then
                    Return ad.ToString
                End If
            End If
        Next

        Return "Unknown"
    End Function
    Public Function GetHostName() As String

        Return Dns.GetHostName()

    End Function
    Public Function GetViewVersion() As String
        Dim Result As String = ""
        Try

            Dim oldregkeyForView As String = "SOFTWARE\VMware, Inc.\VMware VDM"

            ' The lookup order is: Omnissa Version, then the VMware ProductVersion if that throws,
            ' then the product version of vmware-view.exe in the install folder.
            Try
                Result = PrileRex.Core.Utils.RegistryHandler.GetValue.GetStringValue(True, "SOFTWARE\Omnissa\Horizon\Client", "Version", False)
            Catch ex As Exception
                Try
                    Result = PrileRex.Core.Utils.RegistryHandler.GetValue.GetStringValue(True, oldregkeyForView, "ProductVersion", False)
                Catch ex2 As Exception
                    Result = ""
                End Try
            End Try


            If Result = "" Then
                Dim InstallUnderHKCU As String = ""
                Try
                    InstallUnderHKCU = PrileRex.Core.Utils.RegistryHandler.GetValue.GetStringValue(True, "software\VMware, Inc.\VMware VDM", "ClientInstallPath", False)
                Catch ex As Exception
                    InstallUnderHKCU = ""
                End Try
                ' This branch returns straight away, bypassing the empty-to-Unknown check below.
                If InstallUnderHKCU.Length > 0 Then
                    Result = System.Diagnostics.FileVersionInfo.GetVersionInfo(InstallUnderHKCU & "\vmware-view.exe").ProductVersion

                    Return Result

                End If
            End If

        Catch ex As Exception
            Result = "Unknown"
        End Try

        If Result.Length = 0 Then
            Result = "Unknown"
        End If

        Return Result

    End Function
    Public Function GetRDPVersion() As String
        Dim Result As String

        Try
            ' Reads the file version resource at a fixed path. A missing file throws and gives
            ' Unknown.
            Result = System.Diagnostics.FileVersionInfo.GetVersionInfo("c:\windows\system32\mstsc.exe").ProductVersion

        Catch ex As Exception
            Result = "Unknown"
        End Try

        Return Result

    End Function
End Module
