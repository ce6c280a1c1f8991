' Decides from the current user's Windows group memberships whether the profile's excluded or
' included policy groups apply. getgroups fills the shared userslistofgroups with lower-cased
' group names, with any domain prefix removed. Both checks call getgroups again before every
' comparison. They act only when the installation is enterprise-licensed, the list is enabled and
' the list is non-empty.
Imports ThinKiosk.Common

Module GroupEnum
    ''' <summary>
    ''' Module-level and shared by both checks; each getgroups call clears and rebuilds it.
    ''' </summary>
    Public userslistofgroups As New List(Of String)
    Public Sub getgroups()
        Writelog("getting user group membership", 5)
        userslistofgroups.Clear()

        Try

            Dim returngrouplist As New List(Of String)

            Using identity = System.Security.Principal.WindowsIdentity.GetCurrent()
                Dim principal As New System.Security.Principal.WindowsPrincipal(identity)

                ' identity.Groups holds SIDs; each one is translated to an account name on its
                ' own.
                For Each group_sid As System.Security.Principal.SecurityIdentifier In identity.Groups
                    If group_sid Is Nothing Then Continue For
                    ' A SID that can't be translated is logged and skipped, so one bad group
                    ' doesn't stop the rest.
                    Try
                        Dim accountdomain = CType(group_sid.Translate(GetType(System.Security.Principal.NTAccount)),
                                                  System.Security.Principal.NTAccount)


                        ' Only the part after the backslash is kept. For example,
                        ' "BUILTIN\Administrators" is stored as "administrators", so configured
                        ' entries must be bare group names.
                        If accountdomain.Value.ToString.Contains("\") Then
                            userslistofgroups.Add(accountdomain.Value.ToString().ToLowerInvariant().Split("\")(1))
                            Writelog(String.Format("Group member: {0}", accountdomain.Value.ToString().ToLowerInvariant().Split("\")(1)), 5)
                        Else
                            userslistofgroups.Add(accountdomain.Value.ToString().ToLowerInvariant())
                            Writelog(String.Format("Group member: {0}", accountdomain.Value.ToString().ToLowerInvariant()), 5)
                        End If
                    Catch ex As Exception
                        Writelog("error enumerating group - " & ex.Message)
                    End Try
                Next
            End Using


        Catch ex As Exception
            Writelog("An error ocurred enumerating user groups: " & ex.Message)
        End Try

        Writelog("getting user group membership done", 3)

    End Sub

    ''' <summary>
    ''' Returns True as soon as any configured group is found in the user's groups; otherwise it
    ''' returns False, including when the feature is unlicensed, disabled or empty.
    ''' </summary>
    Public Function checkexclusiongroups() As Boolean

        If Common.Globals.IsEnterpriseLicensed Then
            If Common.Globals.TKProfile.Administration.ExcludedPolicyGroups.Enabled Then


                If Common.Globals.TKProfile.Administration.ExcludedPolicyGroups.Data.Count > 0 Then

                    getgroups()

                    For Each group In Globals.TKProfile.Administration.ExcludedPolicyGroups.Data
                        ' Both sides are lower-cased, so the match ignores case.
                        group = group.ToLowerInvariant
                        If userslistofgroups.Contains(group) Then
                            Writelog("User group: " & group & " Matched the exclusions list and THinKIosk will now unlock and close", 5)
                            Return True
                        End If
                    Next

                End If

            End If
        End If

        Return False

    End Function
    ''' <summary>
    ''' The result is inverted: True means a non-empty inclusion list exists and the user matched
    ''' none of its groups. False means the user matched, or the check doesn't apply.
    ''' </summary>
    Public Function checkinclusiongroups() As Boolean

        If Common.Globals.IsEnterpriseLicensed Then
            If Common.Globals.TKProfile.Administration.IncludedPolicyGroups.Enabled Then


                If Common.Globals.TKProfile.Administration.IncludedPolicyGroups.Data.Count > 0 Then

                    getgroups()

                    For Each group In Common.Globals.TKProfile.Administration.IncludedPolicyGroups.Data
                        group = group.ToLowerInvariant
                        If userslistofgroups.Contains(group) Then
                            Writelog("User group: " & group & " Matched the inclusion list and THinKIosk will now continue", 5)
                            Return False
                        End If
                    Next

                    ' This is reached only after every configured group failed to match.
                    Return True
                End If

            End If
        End If

        Return False

    End Function
End Module
