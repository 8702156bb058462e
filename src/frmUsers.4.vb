Imports Ralvaria.Controls
Imports Ralvaria.Forms
Imports Ralvaria.Models
Imports Ralvaria.Utilities
Imports Ralvaria.Utilities.Logging
Imports XPressEntry

Partial Public Class frmUsers
    Inherits frmBase

#Region "Dependencies"
    ''' <summary>
    ''' Appends to whatever m_lstUserDependencies already holds and stamps parentId as user_id on
    ''' each child, so every badge, group, zone, time zone, vehicle type, field value, picture and
    ''' login points at this user. ClearUserDependencies empties the list between records.
    ''' </summary>
    Public Overrides Function getDependencyList(parentId As Integer) As List(Of BaseData)

        Try
            ' When the list is Nothing, no child is stamped and Nothing is returned.
            If m_lstUserDependencies IsNot Nothing Then

                'badges
                If m_lstBadges IsNot Nothing Then
                    For Each badge As BadgeData In m_lstBadges
                        badge.user_id = parentId
                    Next
                    m_lstUserDependencies.AddRange(m_lstBadges)
                End If

                'vehicle types
                If m_lstVehicleTypesUsers IsNot Nothing Then
                    For Each vt As UserVehicleTypeData In m_lstVehicleTypesUsers
                        vt.user_id = parentId
                    Next
                    m_lstUserDependencies.AddRange(m_lstVehicleTypesUsers)
                End If

                'groups
                If m_lstGroupUsers IsNot Nothing Then
                    For Each grp As GroupUserData In m_lstGroupUsers
                        grp.user_id = parentId
                    Next
                    m_lstUserDependencies.AddRange(m_lstGroupUsers)
                End If

                'zones
                If m_lstZonesUsers IsNot Nothing Then
                    For Each zne As UserZoneData In m_lstZonesUsers
                        zne.user_id = parentId
                    Next
                    m_lstUserDependencies.AddRange(m_lstZonesUsers)
                End If

                'timezones
                If m_lstTimezoneUsers IsNot Nothing Then
                    For Each tmz As TimezonesUserData In m_lstTimezoneUsers
                        tmz.user_id = parentId
                    Next
                    m_lstUserDependencies.AddRange(m_lstTimezoneUsers)
                End If

                'user defined fields
                If m_lstUserUDFs IsNot Nothing Then
                    For Each udf As UsersUDFsData In m_lstUserUDFs
                        udf.user_id = parentId
                    Next
                    m_lstUserDependencies.AddRange(m_lstUserUDFs)
                End If

                'picture
                If m_picture IsNot Nothing Then
                    m_picture.user_id = parentId
                    m_lstUserDependencies.Add(m_picture)
                End If

                'login
                If m_login IsNot Nothing Then
                    m_login.user_id = parentId
                    m_lstUserDependencies.Add(m_login)
                End If

            End If
        Catch ex As Exception
            ' On an error the list is still returned as far as it was filled, and later children
            ' keep their old user_id.
            DatabaseLogger.AddToDatabaseLog("Error in assigning parent_id to dependencies " & ex.Message, LOG_TYPE.ERROR, LOG_SOURCE.CLIENT)
        End Try

        Return m_lstUserDependencies

    End Function
#End Region

#Region "Settings"
    ''' <summary>
    ''' Only settings in the changed set are applied. If GetChangedSettings returns Nothing, no
    ''' caption changes.
    ''' </summary>
    Public Overrides Sub UpdateSettings(settings As cSettingsVariables)

        m_Settings = settings

        Dim changedSettings As Hashtable = m_Settings.GetChangedSettings()
        If changedSettings IsNot Nothing Then

            If changedSettings.ContainsKey("NCZone") Then
                lblUserCurrentZoneTimestamp.Text = m_Settings.NCZone & MyBase.GetLocalizedResource("frmMain_6548__Entry_NA")
            End If

            If changedSettings.ContainsKey("NCFirstName") Then
                ' An empty caption falls back to the built-in English label.
                If m_Settings.NCFirstName <> "" Then
                    lblFirstName.Text = m_Settings.NCFirstName
                Else
                    lblFirstName.Text = "First Name"
                End If
            End If

            If changedSettings.ContainsKey("NCLastName") Then
                If m_Settings.NCLastName <> "" Then
                    lblLastName.Text = m_Settings.NCLastName
                Else
                    lblLastName.Text = "Last Name"
                End If
            End If

        End If

    End Sub
#End Region

#Region "Populate List/ Controls"
    ''' <summary>
    ''' Returns True unless an exception occurs. The exception message is then put in sErr.
    ''' </summary>
    Public Overrides Function LoadFormData(ByRef sErr As String) As Boolean

        LoadFormData = True

        ' The lists are cleared first so that reloading does not duplicate entries.
        Try

            'clear the combos / lists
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


            m_UDFs = GetList(modXPEModelDataTypes.ApplicationDataTypes.USERUDFS, "", sErr)

            'groups
            m_lstGroups = GetList(modXPEModelDataTypes.ApplicationDataTypes.GROUP, "", sErr)

            'timezones
            m_lstTimezones = GetList(modXPEModelDataTypes.ApplicationDataTypes.TIMEZONE, "", sErr)

            'vehicleTypes
            m_lstVehicleTypes = GetList(modXPEModelDataTypes.ApplicationDataTypes.VEHICLETYPE, "", sErr)

            'zones
            m_lstZones = GetList(modXPEModelDataTypes.ApplicationDataTypes.ZONE, "", sErr)

            'userprofiles
            m_lstUserProfiles = GetList(modXPEModelDataTypes.ApplicationDataTypes.USERPROFILE, "", sErr)

            'badgeTypes
            m_lstBadgeTypes = GetList(modXPEModelDataTypes.ApplicationDataTypes.BADGETYPE, "", sErr)

            '2021-10-14 User Default Group
            m_lstGrpDefault = GetList(modXPEModelDataTypes.ApplicationDataTypes.GROUP, " WHERE deleted_at IS NULL AND is_default = 1", "", sErr)

            'Clients
            m_lstClientSettings = GetList(modXPEModelDataTypes.ApplicationDataTypes.CLIENTSETTING, "", sErr)

            'companies
            Dim lstCompanies As List(Of BaseData) = GetList(modXPEModelDataTypes.ApplicationDataTypes.COMPANY, "", sErr)

            'watchlist
            Dim lstWatchList As List(Of BaseData) = GetList(modXPEModelDataTypes.ApplicationDataTypes.WATCHLIST, "", sErr)

            'GENDER
            cboGender.Items.Add(New ItemWithID("", -1))
            ' The enum values are read as Integer. Each item shows the enum name and keeps the
            ' number as its id. The blank entry with id -1 stays at index 0.
            For Each sGender As Integer In [Enum].GetValues(GetType(GENDER))
                cboGender.Items.Add(New ItemWithID([Enum].GetName(GetType(GENDER), sGender), sGender))
            Next


            'add to dictionaries

            'groups
            If m_lstGroups IsNot Nothing AndAlso m_lstGroups.Count > 0 Then
                For Each grp As GroupData In m_lstGroups
                    lstGroupsUsers.Items.Add(New ItemWithID(grp.name, grp.id))
                Next
            End If


            'timezones
            If m_lstTimezones IsNot Nothing AndAlso m_lstTimezones.Count > 0 Then
                For Each tmz As TimezoneData In m_lstTimezones
                    lstTimezones.Items.Add(New ItemWithID(tmz.name, tmz.id))
                    ' Each time zone feeds both the time zone list and the per-zone time zone
                    ' list.
                    lstUsersZonesTimezones.Items.Add(New ItemWithID(tmz.name, tmz.id))
                Next
            End If


            'user zone lists
            If m_lstZones IsNot Nothing AndAlso m_lstZones.Count > 0 Then
                For Each zne As ZoneData In m_lstZones
                    lstZones.Items.Add(New ItemWithID(zne.name, zne.id))
                    ' Each zone feeds both the zone list and the current zone combo.
                    cboCurrentZone.Items.Add(New ItemWithID(zne.name, zne.id))
                Next
            End If

            'userprofiles
            If m_lstUserProfiles IsNot Nothing AndAlso m_lstUserProfiles.Count > 0 Then
                For Each upf As UserProfileData In m_lstUserProfiles
                    cboUserProfiles.Items.Add(New ItemWithIDAndObject(upf.name, upf.id, upf))
                    'default user profile id for new users
                    If upf.is_default Then
                        ' If several profiles are marked default, the last one in the list wins.
                        iDefaultUserProfileId = upf.id
                    End If
                Next
                ' The blank profile goes at the end of the list. The blank watch list entry goes
                ' at the start.
                cboUserProfiles.Items.Add(New ItemWithIDAndObject("", -1, Nothing))
            End If


            'vehicleTypes
            If m_lstVehicleTypes IsNot Nothing AndAlso m_lstVehicleTypes.Count > 0 Then
                For Each vt As VehicleTypeData In m_lstVehicleTypes
                    lstVehicleTypes.Items.Add(New ItemWithID(vt.name, vt.id))
                Next
            End If

            If lstCompanies IsNot Nothing AndAlso lstCompanies.Count > 0 Then
                For Each coy As CompanyData In lstCompanies
                    cboCompanies.Items.Add(New ItemWithID(coy.name, coy.id))
                Next
            End If
            ' The blank watch list entry is added even when there are no watch lists, so -1 always
            ' means none.
            cboUserWatchList.Items.Add(New ItemWithID("", -1))


            If lstWatchList IsNot Nothing AndAlso lstWatchList.Count > 0 Then
                For Each wli As WatchListData In lstWatchList
                    cboUserWatchList.Items.Add(New ItemWithID(wli.name, wli.id))
                Next
            End If

            tabUserEdit.Text = m_Settings.NCUser

            ' show or hide gender controls
            If m_Settings.BEnableGenderField Then
                lblGender.Visible = True
                cboGender.Visible = True
            Else
                lblGender.Visible = False
                cboGender.Visible = False
            End If

        Catch ex As Exception
            LoadFormData = False
            sErr = ex.Message
        End Try

        ' This runs outside the Try, so the first and last name are checked even when loading
        ' fails. Each call adds the pair again.
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtFirstName, lblFirstName))
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtLastName, lblLastName))

    End Function

#End Region

#Region "Clear Fields"

    Public Overrides Sub ClearFields()

        ' An id of -1 marks the form as holding no saved record.
        m_ID = -1
        ClearDataFields(Me)

        ClearUserDependencies()

        If pnlImageCapture.Visible Then
            CaptureImageDestroy()
        End If

        setImageIntoPicRect(My.Resources.blank_face, picEmp, m_picEmpRect)

        ' clear the calendar
        MonthCalendarSelector.Hide()

        'clear badges
        dgvBadges.Rows.Clear()
        UpdateUserBadgeCountLabel()

        m_bImageChanged = False

        'set record loading flag
        m_bRecordLoading = True

        'initial values
        lblUserCurrentZoneTimestamp.Text = m_Settings.NCZone & MyBase.GetLocalizedResource("frmMain_6548__Entry_NA")
        If cboCompanies.Items.Count = 1 Then
            cboCompanies.SelectedIndex = 0

        End If
        cboCurrentZone.SelectedIndex = -1
        cboUserZone.SelectedIndex = -1
        cboUserTimezone.SelectedIndex = -1
        cboGender.SelectedIndex = -1

        'clear selected lists
        lstGroupsUsersSelected.Items.Clear()
        lstUsersZonesSelected.Items.Clear()
        lstUserTimezonesSelected.Items.Clear()
        lstUserVehicleTypesSelected.Items.Clear()
        cboUserClientSettings.SelectedIndex = -1

        'clear fingers images and number and hide to be tidy
        tabUserImageAndFP.SelectedIndex = 0
        tabUserFinger.Text = "FP"

        ' The image is disposed before it is dropped, to release its graphics resources rather
        ' than waiting for finalization.
        If picFP1.Image IsNot Nothing Then
            picFP1.Image.Dispose()
            picFP1.Image = Nothing
        End If
        txtFp1ID.Text = ""
        btnDeleteFp.Enabled = False
        btnEnroll.Enabled = False
        btnNextFP.Enabled = False
        btnPrevFP.Enabled = False
        btnVerify.Enabled = False


        txtEmpHostName.Text = ""

        cboUserWatchList.SelectedIndex = -1

        cboCompanies.SelectedIndex = -1

        Dim bDefaultUserProfileSet As Integer = 0

        cboUserProfiles.SelectedIndex = 0

        ' With a custom format, a single space shows an empty date, and the unchecked state below
        ' leaves no date set.
        dtpUserStartDate.CustomFormat = " "
        dtpUserEndDate.CustomFormat = " "


        dtpUserStartDate.Checked = False
        dtpUserEndDate.Checked = False

        'dependencies
        m_iSelectedFingerprint = -1
        lstUserFingerprints = New List(Of FingerprintData)
        dgvBadges.Rows.Clear()
        dgvUsersZones.Rows.Clear()
        dgvUsersTimezones.Rows.Clear()

        If pnlImageCapture.Visible Then
            CaptureImageDestroy()
        End If

        If picEmp.Image IsNot Nothing Then
            picEmp.Image.Dispose()
            picEmp.Image = Nothing
        End If

        If bDefaultUserProfileSet = 0 Then
            cboUserProfiles.SelectedIndex = -1
        End If

        btnViewLogin.Visible = False

        ' This closes the loading window opened above while the fields and selections were reset.
        m_bRecordLoading = False

    End Sub

#End Region

#Region "SetFocus"
    Public Overrides Sub SetFocus()

        txtFirstName.Focus()

    End Sub

#End Region

#Region "Post Save"

    ''' <summary>
    ''' Readers get every active badge the user now holds, not just the edited ones, plus the
    ''' numbers of the badges removed during this edit.
    ''' </summary>
    Public Overrides Sub PostSave()
        ' notify all readers of saved and deleted badges

        Dim badgesSaved As New List(Of BadgeData)
        ' m_ID is the saved user's id and is joined into the filter as a number.
        Dim sqlBadges As String = " deleted_at IS NULL AND user_id=" & m_ID
        Dim sErr As String = ""
        Dim badges As List(Of BaseData) = m_cXPEAPIService.FindDataObjects(modXPEModelDataTypes.ApplicationDataTypes.BADGE, sqlBadges, -1, -1, "", sErr)
        For Each badge As BadgeData In badges
            badgesSaved.Add(badge)
        Next

        Dim badgesDeleted As New List(Of String)
        If DependenciesRemoved.Count > 0 Then
            For Each dependency As BaseData In DependenciesRemoved
                If TypeOf dependency Is BadgeData Then
                    ' Removed badges are passed by badge number, because the query above no longer
                    ' finds them once they are deleted.
                    badgesDeleted.Add(CType(dependency, BadgeData).badge_no)
                End If
            Next
        End If

        ' CType throws InvalidCastException if the service does not implement IRalvariaRFIDReaders.
        CType(m_cXPEAPIService, IRalvariaRFIDReaders).RFID_NotifyReadersToUpdatePersonel(badgesSaved, badgesDeleted)

    End Sub

#End Region

#Region "Other functions"


    ''' <summary>
    ''' The lists are emptied in place rather than replaced, so any other holder of the same list
    ''' sees it empty.
    ''' </summary>
    Private Sub ClearUserDependencies()
        If m_lstBadges IsNot Nothing Then m_lstBadges.Clear()
        If m_lstGroupUsers IsNot Nothing Then m_lstGroupUsers.Clear()
        If m_lstTimezoneUsers IsNot Nothing Then m_lstTimezoneUsers.Clear()
        If m_lstZonesUsers IsNot Nothing Then m_lstZonesUsers.Clear()
        If m_lstVehicleTypesUsers IsNot Nothing Then m_lstVehicleTypesUsers.Clear()
        If m_lstUserUDFs IsNot Nothing Then m_lstUserUDFs.Clear()
        If m_lstUserDependencies IsNot Nothing Then m_lstUserDependencies.Clear()
        ' No Nothing check here, so DependenciesRemoved must exist before this runs.
        DependenciesRemoved.Clear()
        m_SelectedUserData = Nothing
        m_selectedUserProfileData = Nothing
        m_userLastZone = Nothing
        m_login = Nothing
        m_bChangingPassword = False
        m_hostData = Nothing
        m_picture = Nothing
    End Sub
#End Region

End Class
