Imports System.Threading
Imports Ralvaria.Models
Imports Ralvaria.Models.modXPEModelDataTypes
Imports Ralvaria.Utilities.Logging
Imports XPressEntry

Partial Public Class frmUsers

#Region "Async Database UI Population"

    ''' <summary>
    ''' Fills every lookup list on the edit form. The token source is kept in _tabCancellationToken,
    ''' which ValidateBadgeAsync also uses. Any exception becomes a failed ErrorResult carrying its
    ''' message.
    ''' </summary>
    Private Async Function LoadListsAsync(tokenSource As CancellationTokenSource) As Task(Of ErrorResult)
        _tabCancellationToken = tokenSource
        Dim bSuccess As Boolean = True
        Dim sMessage As String = ""

        Try
            ' These are cleared first, so a reload does not duplicate entries.
            lstGroupsUsers.Items.Clear()
            lstTimezones.Items.Clear()
            lstZones.Items.Clear()
            lstVehicleTypes.Items.Clear()
            lstUsersZonesTimezones.Items.Clear()
            cboCurrentZone.Items.Clear()
            cboUserProfiles.Items.Clear()
            cboCompanies.Items.Clear()
            cboUserWatchList.Items.Clear()
            cboGender.Items.Clear()

            ' All queries are started before any await, so they run at the same time.
            Dim tskUDFs As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.UDFs, "", tokenSource.Token)
            Dim tskGroups As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.Groups, "", tokenSource.Token)
            Dim tskTimezones As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.Timezones, "", tokenSource.Token)
            Dim tskVehicleTypes As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.VehicleTypes, "", tokenSource.Token)
            Dim tskZones As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.Zones, "", tokenSource.Token)
            Dim tskUserProfiles As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.UserProfiles, "", tokenSource.Token)
            Dim tskBadgeTypes As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.BadgeTypes, "", tokenSource.Token)
            ' Holds only groups that are not deleted and are flagged as default.
            Dim tskGrpDefault As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.Groups, " WHERE deleted_at IS NULL AND is_default = 1", "", tokenSource.Token)
            Dim tskClientSettings As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.ClientSettings, "", tokenSource.Token)
            Dim tskCompanies As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.Companies, "", tokenSource.Token)
            Dim tskWatchLists As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.WatchLists, "", tokenSource.Token)

            ' Awaiting WhenAll first means .Result below does not block. If any query fails, its
            ' exception surfaces here and none of the fields below are assigned.
            Await Task.WhenAll(New Task(Of List(Of BaseData))() {tskUDFs, tskGroups, tskTimezones, tskVehicleTypes, tskZones, tskUserProfiles, tskBadgeTypes, tskGrpDefault, tskClientSettings, tskCompanies, tskWatchLists})

            m_UDFs = tskUDFs.Result
            m_lstGroups = tskGroups.Result
            m_lstTimezones = tskTimezones.Result
            m_lstVehicleTypes = tskVehicleTypes.Result
            m_lstZones = tskZones.Result
            m_lstUserProfiles = tskUserProfiles.Result
            m_lstBadgeTypes = tskBadgeTypes.Result
            m_lstGrpDefault = tskGrpDefault.Result
            m_lstClientSettings = tskClientSettings.Result
            Dim lstCompanies As List(Of BaseData) = tskCompanies.Result
            Dim lstWatchLists As List(Of BaseData) = tskWatchLists.Result

            ' The blank first entry with ID -1 lets gender stay unset. Each entry shows the enum
            ' name and stores its numeric value as the ID.
            cboGender.Items.Add(New Ralvaria.Forms.ItemWithID("", CStr(-1)))
            For Each iGender As Integer In [Enum].GetValues(GetType(GENDER))
                cboGender.Items.Add(New Ralvaria.Forms.ItemWithID([Enum].GetName(GetType(GENDER), iGender), CStr(iGender)))
            Next

            If m_lstGroups IsNot Nothing AndAlso m_lstGroups.Count > 0 Then
                For Each oGroup As GroupData In m_lstGroups
                    lstGroupsUsers.Items.Add(New Ralvaria.Forms.ItemWithID(oGroup.name, CStr(oGroup.id)))
                Next
            End If

            If m_lstTimezones IsNot Nothing AndAlso m_lstTimezones.Count > 0 Then
                For Each oTimezone As TimezoneData In m_lstTimezones
                    lstTimezones.Items.Add(New Ralvaria.Forms.ItemWithID(oTimezone.name, CStr(oTimezone.id)))
                    lstUsersZonesTimezones.Items.Add(New Ralvaria.Forms.ItemWithID(oTimezone.name, CStr(oTimezone.id)))
                Next
            End If

            If m_lstZones IsNot Nothing AndAlso m_lstZones.Count > 0 Then
                ' Redraw is suspended while both zone controls are filled from the same list.
                lstZones.BeginUpdate()
                cboCurrentZone.BeginUpdate()
                For Each oZone As ZoneData In m_lstZones
                    lstZones.Items.Add(New Ralvaria.Forms.ItemWithID(oZone.name, CStr(oZone.id)))
                    cboCurrentZone.Items.Add(New Ralvaria.Forms.ItemWithID(oZone.name, CStr(oZone.id)))
                Next
                lstZones.EndUpdate()
                cboCurrentZone.EndUpdate()
            End If

            If m_lstUserProfiles IsNot Nothing AndAlso m_lstUserProfiles.Count > 0 Then
                For Each oProfile As UserProfileData In m_lstUserProfiles
                    cboUserProfiles.Items.Add(New Ralvaria.Forms.ItemWithIDAndObject(oProfile.name, oProfile.id, oProfile))
                    ' If several profiles are flagged default, the last one in the list wins.
                    If oProfile.is_default Then
                        iDefaultUserProfileId = oProfile.id
                    End If
                Next
                ' The blank entry is added last, and only when at least one profile exists.
                cboUserProfiles.Items.Add(New Ralvaria.Forms.ItemWithIDAndObject("", -1, Nothing))
            End If

            If m_lstVehicleTypes IsNot Nothing AndAlso m_lstVehicleTypes.Count > 0 Then
                For Each oVehicleType As VehicleTypeData In m_lstVehicleTypes
                    lstVehicleTypes.Items.Add(New Ralvaria.Forms.ItemWithID(oVehicleType.name, CStr(oVehicleType.id)))
                Next
            End If

            If lstCompanies IsNot Nothing AndAlso lstCompanies.Count > 0 Then
                For Each oCompany As CompanyData In lstCompanies
                    cboCompanies.Items.Add(New Ralvaria.Forms.ItemWithID(oCompany.name, CStr(oCompany.id)))
                Next
            End If

            ' This blank entry is added even when there are no watch lists.
            cboUserWatchList.Items.Add(New Ralvaria.Forms.ItemWithID("", CStr(-1)))
            If lstWatchLists IsNot Nothing AndAlso lstWatchLists.Count > 0 Then
                For Each oWatchList As WatchListData In lstWatchLists
                    cboUserWatchList.Items.Add(New Ralvaria.Forms.ItemWithID(oWatchList.name, CStr(oWatchList.id)))
                Next
            End If

            tabUserEdit.Text = m_Settings.NCUser

            If m_Settings.BEnableGenderField Then
                lblGender.Visible = True
                cboGender.Visible = True
            Else
                lblGender.Visible = False
                cboGender.Visible = False
            End If
        Catch ex As Exception
            bSuccess = False
            sMessage = ex.Message
        End Try

        ' This runs after the Try, so the names are registered for validation even when loading
        ' fails.
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtFirstName, lblFirstName))
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtLastName, lblLastName))

        Return New ErrorResult(bSuccess, sMessage)
    End Function

#Region "Badges Database Update"

    ''' <summary>
    ''' Rejects a badge number and facility code pair already held by another non-deleted badge of a
    ''' non-deleted user. A new badge is also rejected if it is already in this form's badge list.
    ''' </summary>
    Private Async Function ValidateBadgeAsync(oBadge As BadgeData) As Task(Of ErrorResult)
        Dim sMessage As String = ""
        Dim bError As Boolean = False
        Dim sFacilityCode As String = ""

        ' A missing facility code is compared as "-1", the same as ISNULL(facility_code,'-1') in
        ' the query. So a null code and an empty code match each other.
        If String.IsNullOrEmpty(oBadge.facility_code) Then
            sFacilityCode = "-1"
        Else
            sFacilityCode = oBadge.facility_code
        End If

        ' Single quotes are doubled because the values sit inside quoted SQL literals, e.g. O'Neil
        ' becomes O''Neil. A null badge_no is compared as an empty string.
        Dim sBadgeNo As String = If(oBadge.badge_no, "").Replace("'", "''")
        sFacilityCode = sFacilityCode.Replace("'", "''")

        ' The id condition leaves out the badge being edited.
        Dim sWhere As String = " deleted_at is null and badge_no = '" & sBadgeNo & "' and ISNULL(facility_code,'-1') = '" & sFacilityCode & "' and id <> " & CStr(oBadge.id) & " and exists (select id from users where id = badges.user_id and deleted_at IS NULL)"

        Dim lstBadges As List(Of BaseData) = Await GetListAsync(ApplicationDataTypes.Badges, sWhere, " badge_no ASC", _tabCancellationToken)

        ' On a match the error is logged and shown, and the method returns at once, skipping the
        ' in-form check. sMessage stays empty.
        If lstBadges IsNot Nothing AndAlso lstBadges.Count > 0 Then
            Dim sError As String = "Badge number " & oBadge.badge_no & " already in use!"
            DatabaseLogger.AddToDatabaseLog(sError)
            m_cXPEAPIService.ShowErrorMessage(sError)
            bError = True
            Return New ErrorResult(bError, sMessage)
        End If

        ' This check applies only to a new badge (id -1). It compares the raw badge_no and
        ' facility_code with the badges already held in m_lstBadges.
        If CType(m_lstBadges.Find(Function(b As BadgeData) b.badge_no = oBadge.badge_no AndAlso b.facility_code = oBadge.facility_code), BadgeData) IsNot Nothing AndAlso oBadge.id = -1 Then
            DatabaseLogger.AddToDatabaseLog("Badge already added for the user!")
            m_cXPEAPIService.ShowErrorMessage("Badge already added for the user!")
            bError = True
        End If

        Return New ErrorResult(bError, sMessage)
    End Function

#End Region
#End Region

End Class
