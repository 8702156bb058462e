' Edits one user record inside the shared add/edit host. LoadFormData fills the lookup lists in
' parallel. LoadRecord then splits the user's dependency list into per-kind lists and shows them,
' and GetData and getDependencyList hand the edited user and its child rows back for saving. The
' add handlers create child rows that live both in a list box row and in the matching m_lst* list;
' RemoveSelectedFromListBox removes them from both and queues stored ones in DependenciesRemoved.
' PostSave then tells the RFID readers which badges to refresh and which badge numbers were
' dropped.
Imports XPressEntry
Imports XPressBadge
Imports System.Security.Permissions
Imports Ralvaria.Models
Imports Ralvaria.Models.Access
Imports XPressBadge.VM
Imports AForge.Video
Imports AForge.Video.DirectShow
Imports Ralvaria.Utilities
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports Ralvaria.RFID
Imports System.Text.RegularExpressions
Imports Ralvaria.Authentication
Imports Ralvaria.Forms
Imports Ralvaria.Utilities.Logging
Imports Ralvaria.Forms.modImageProcessing
Imports System.Threading
Imports Ralvaria.Models.modXPEModelDataTypes

Partial Public Class frmUsers
    Inherits frmBase

    ''' <summary>
    ''' Raised by the history button with the loaded user's id; whoever hosts this form decides what
    ''' to show.
    ''' </summary>
    Public Event ViewUserHistory As ViewUserHistoryEventHandler

    ''' <summary>
    ''' Reset to False whenever ClearUserDependencies runs, so it never carries over from one record
    ''' to the next.
    ''' </summary>
    Dim m_bChangingPassword As Boolean = False

    ''' <summary>
    ''' Per-kind child rows of the loaded user, filled by FillListsFromDependencies and by the add
    ''' handlers. getDependencyList stamps them with the parent id and merges them into
    ''' m_lstUserDependencies. ClearUserDependencies empties these same instances rather than
    ''' replacing them.
    ''' </summary>
    Dim m_lstBadges As New List(Of BaseData)
    ''' <summary>
    ''' Badge type lookup, replaced by LoadListsAsync; fillBadgeGrid reads type names from it by id.
    ''' </summary>
    Dim m_lstBadgeTypes As New List(Of BaseData)
    Dim m_lstVehicleTypesUsers As New List(Of BaseData)
    Dim m_lstZonesUsers As New List(Of BaseData)
    Dim m_lstTimezoneUsers As New List(Of BaseData)
    Dim m_lstGroupUsers As New List(Of BaseData)
    ''' <summary>
    ''' The user's stored values for user-defined fields, one UsersUDFsData per udf_id.
    ''' GetUDFValuesFromGrid adds an entry here when a field without one gets a value.
    ''' </summary>
    Dim m_lstUserUDFs As New List(Of BaseData)
    ''' <summary>
    ''' Combined list that getDependencyList returns. It is emptied only by ClearUserDependencies,
    ''' so each getDependencyList call appends to whatever is already in it.
    ''' </summary>
    Dim m_lstUserDependencies As New List(Of BaseData)
    Dim lstUserFingerprints As New List(Of FingerprintData) 'maintains list of fingerprints on user form
    ''' <summary>
    ''' Set back to -1 by ClearFields along with a fresh fingerprint list.
    ''' </summary>
    Dim m_iSelectedFingerprint As Integer = -1 'contains id of the database of the selected fingerprint
    ''' <summary>
    ''' Profile object of the combo item that LoadRecord leaves selected; Nothing when the blank
    ''' item or no item is selected.
    ''' </summary>
    Dim m_selectedUserProfileData As UserProfileData = Nothing
    ''' <summary>
    ''' Host record taken from the host dependency; LoadRecord copies its full_name into host_name
    ''' when the user has a host_id.
    ''' </summary>
    Private m_hostData As UserData = Nothing
    ''' <summary>
    ''' Set by LoadListsAsync. If several profiles are flagged default, the last one in the loaded
    ''' list wins.
    ''' </summary>
    Private iDefaultUserProfileId As Integer = -1 'store the id of the default credentialprofile
    Dim frmShowBadgesUsers As frmShowBadges = Nothing

    ''' <summary>
    ''' Designer bounds of picEmp. The constructor overwrites these four values, and m_picEmpRect is
    ''' rebuilt from them, so every image is placed into the control's original frame.
    ''' </summary>
    Dim m_picLeft As Integer = 0
    Dim m_picTop As Integer = 2
    Dim m_picWidth As Integer = 0
    Dim m_picHeight As Integer = 215
    ''' <summary>
    ''' Set back to False by ClearFields and LoadRecord.
    ''' </summary>
    Dim m_bImageChanged As Boolean = False
    ''' <summary>
    ''' Decided per record in LoadRecord: True under the main window, otherwise from the logged-in
    ''' user's permission.
    ''' </summary>
    Dim m_bAllowUpdateBadge As Boolean = False
    ''' <summary>
    ''' User-defined field definitions from LoadListsAsync. fillUsersUDFs makes one grid row per
    ''' entry and shows nothing while this is still Nothing.
    ''' </summary>
    Dim m_UDFs As List(Of BaseData) = Nothing
    ''' <summary>
    ''' Created in the constructor from the saved printer settings. Its PrinterSettingsChanged event
    ''' writes new settings back through PrinterSettingsChangedHandler.
    ''' </summary>
    Dim bp As cBadgePrinting = Nothing

    ''' <summary>
    ''' Stored by LoadListsAsync and used by ValidateBadgeAsync to create operation ids, so badge
    ''' validation relies on the form data having been loaded first.
    ''' </summary>
    Private m_opContext As OperationContextCollection = Nothing

    Public Delegate Sub ViewUserHistoryEventHandler(ByVal iUserID As Integer)

    ''' <summary>
    ''' The loaded user. GetData updates this object in place; ClearFields sets it to Nothing, so
    ''' GetData builds a new UserData for a new record.
    ''' </summary>
    Dim m_SelectedUserData As UserData = Nothing
    ''' <summary>
    ''' Taken from the last_zone dependency; LoadRecord puts it into the user's occupancy.
    ''' </summary>
    Dim m_userLastZone As UserLastZoneData = Nothing
    ''' <summary>
    ''' Taken from the logins dependency. It decides whether the login button reads View or Create,
    ''' and getDependencyList returns it with the child rows.
    ''' </summary>
    Dim m_login As LoginData = Nothing
    ''' <summary>
    ''' The user's single picture row; PopulatePictureFromServer shows its bytes, and
    ''' getDependencyList re-stamps and returns it.
    ''' </summary>
    Dim m_picture As PictureData = Nothing
    ''' <summary>
    ''' Frame that photos, webcam frames and the blank face are drawn into; rebuilt in the Load
    ''' handler and in LoadRecord.
    ''' </summary>
    Dim m_picEmpRect As Rectangle = Nothing
    ''' <summary>
    ''' Part of the type name of the main window; hosted there, badges may always be updated.
    ''' </summary>
    Const mainref As String = "frmMain"
    ''' <summary>
    ''' Lookup lists replaced by LoadListsAsync. m_lstGrpDefault holds only groups that are not
    ''' deleted and are flagged default.
    ''' </summary>
    Dim m_lstGroups As List(Of BaseData) = Nothing
    Dim m_lstVehicleTypes As List(Of BaseData) = Nothing
    Dim m_lstUserProfiles As List(Of BaseData) = Nothing
    Dim m_lstGrpDefault As List(Of BaseData) = Nothing
    Dim m_lstClientSettings As List(Of BaseData) = Nothing

    ''' <summary>
    ''' Persists the serialized settings at once. The badge printer's change event calls it, and so
    ''' does the clear menu item, which passes an empty string.
    ''' </summary>
    Private Sub PrinterSettingsChangedHandler(ByVal SerializedPrinterSetting As String)
        m_Mysettings("SerializedPrinterSettings") = SerializedPrinterSetting
        m_Mysettings.Save()
    End Sub
    ''' <summary>
    ''' The badge printer and the picture frame are set up only after InitializeComponent, because
    ''' both depend on what the designer created.
    ''' </summary>
    Public Sub New(ByVal api As IXPressEntryAPI, ByVal thisParentForm As frmAddEditInfo, ByVal settings As System.Configuration.ApplicationSettingsBase)
        MyBase.New(api, thisParentForm, settings)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        bp = New cBadgePrinting(api, CStr(settings("SerializedPrinterSettings")))

        'need to capture when printer settings change. 
        AddHandler bp.PrinterSettingsChanged, AddressOf PrinterSettingsChangedHandler
        ' picEmp exists only after InitializeComponent. From here on, every image placement reuses
        ' this frame instead of the control's current size.
        m_picLeft = picEmp.Left
        m_picTop = picEmp.Top
        m_picWidth = picEmp.Width
        m_picHeight = picEmp.Height

    End Sub
    ''' <summary>
    ''' A single delegate instance, so the RemoveHandler in CaptureImageDestroy detaches exactly the
    ''' handler that was attached to the video source.
    ''' </summary>
    Dim eh As New AForge.Video.NewFrameEventHandler(AddressOf VideoSource_NewFrame)
    Dim m_recFP1OriginalRect As System.Drawing.Rectangle = New System.Drawing.Rectangle()

    ''' <summary>
    ''' Refuses deletion when the record is the logged-in account's own user (its UserID). sErr is set
    ''' only on refusal; every other record passes this check.
    ''' </summary>
    Public Overrides Function VerifyRecordDeletable(bd As BaseData, ByRef sErr As String) As Boolean
        If bd.id = LoggedInUser.UserID Then
            sErr = "User account cannot be deleted by the logged in account"
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Expressions the host filters user lists on. The first two join the name parts, so a search
    ''' can match both "First Last" and "Last, First" as well as single fields.
    ''' </summary>
    Public Overrides Function getFilterFields() As List(Of String)
        Return {
        "first_name + ' ' + last_name",
        "last_name + ', ' + first_name",
        "employee_no",
        "last_name",
        "first_name"}.ToList()
    End Function

    ''' <summary>
    ''' Stamps every child row with parentId (for a new user, its id once it exists) and appends the
    ''' rows to m_lstUserDependencies, which is returned. The multi-row kinds go first, then the
    ''' picture, then the login.
    ''' </summary>
    Public Overrides Function getDependencyList(parentId As Integer) As List(Of BaseData)
        Try
            If m_lstUserDependencies IsNot Nothing Then
                If m_lstBadges IsNot Nothing Then
                    ' The typed loop variable casts each element. An entry of another type throws,
                    ' and the Catch below then leaves the later kinds unappended.
                    For Each oBadge As BadgeData In m_lstBadges
                        oBadge.user_id = parentId
                    Next

                    m_lstUserDependencies.AddRange(m_lstBadges)
                End If

                If m_lstVehicleTypesUsers IsNot Nothing Then
                    For Each oUserVehicleTypeData As UserVehicleTypeData In m_lstVehicleTypesUsers
                        oUserVehicleTypeData.user_id = parentId
                    Next

                    m_lstUserDependencies.AddRange(m_lstVehicleTypesUsers)
                End If

                If m_lstGroupUsers IsNot Nothing Then
                    For Each oGroupUserData As GroupUserData In m_lstGroupUsers
                        oGroupUserData.user_id = parentId
                    Next

                    m_lstUserDependencies.AddRange(m_lstGroupUsers)
                End If

                If m_lstZonesUsers IsNot Nothing Then
                    For Each oUserZoneData As UserZoneData In m_lstZonesUsers
                        oUserZoneData.user_id = parentId
                    Next

                    m_lstUserDependencies.AddRange(m_lstZonesUsers)
                End If

                If m_lstTimezoneUsers IsNot Nothing Then
                    For Each oTimezoneUserData As TimezonesUserData In m_lstTimezoneUsers
                        oTimezoneUserData.user_id = parentId
                    Next

                    m_lstUserDependencies.AddRange(m_lstTimezoneUsers)
                End If

                If m_lstUserUDFs IsNot Nothing Then
                    For Each oUserUdf As UsersUDFsData In m_lstUserUDFs
                        oUserUdf.user_id = parentId
                    Next

                    m_lstUserDependencies.AddRange(m_lstUserUDFs)
                End If

                ' Picture and login are single rows, so they are added individually rather than
                ' with AddRange.
                If m_picture IsNot Nothing Then
                    m_picture.user_id = parentId
                    m_lstUserDependencies.Add(m_picture)
                End If

                If m_login IsNot Nothing Then
                    m_login.user_id = parentId
                    m_lstUserDependencies.Add(m_login)
                End If
            End If
        Catch ex As Exception
            ' The error is only logged; the caller still receives whatever was appended before the
            ' failure.
            DatabaseLogger.AddToDatabaseLog("Error in assigning parent_id to dependencies " & ex.Message, LOG_TYPE.ERROR, LOG_SOURCE.CLIENT)
        End Try

        Return m_lstUserDependencies
    End Function


    ''' <summary>
    ''' Reacts only to settings reported as changed. An empty naming setting falls back to the
    ''' built-in label text.
    ''' </summary>
    Public Overrides Sub UpdateSettings(settings As cSettingsVariables)
        m_Settings = settings
        Dim htUpdates As Hashtable = m_Settings.GetChangedSettings()

        If htUpdates IsNot Nothing Then
            If htUpdates.ContainsKey("NCZone") Then
                ' No record timestamp is shown here; the label resets to the zone name plus the
                ' localized placeholder.
                lblUserCurrentZoneTimestamp.Text = m_Settings.NCZone & GetLocalizedResource("frmMain_6548__Entry_NA")
            End If

            If htUpdates.ContainsKey("NCFirstName") Then
                If m_Settings.NCFirstName <> "" Then
                    lblFirstName.Text = m_Settings.NCFirstName
                Else
                    lblFirstName.Text = "First Name"
                End If
            End If

            If htUpdates.ContainsKey("NCLastName") Then
                If m_Settings.NCLastName <> "" Then
                    lblLastName.Text = m_Settings.NCLastName
                Else
                    lblLastName.Text = "Last Name"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the index of the first combo item whose profile is flagged default, or -1 when none
    ''' is, which leaves the combo empty. The trailing blank item carries no object and is skipped.
    ''' </summary>
    Private Function GetDefaultProfileIndex() As Integer
        For iCnt = 0 To cboUserProfiles.Items.Count - 1
            Dim iwid As ItemWithIDAndObject = CType(cboUserProfiles.Items(iCnt), ItemWithIDAndObject)

            If iwid IsNot Nothing AndAlso iwid.oObject IsNot Nothing AndAlso iwid.oObject.is_default Then
                Return iCnt
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Prepares the form for a new user. m_ID -1 marks the record as new, and rows added from now
    ''' on carry user_id -1 until getDependencyList stamps the real id.
    ''' </summary>
    Public Overrides Sub ClearFields()
        m_ID = -1

        ClearDataFields(Me)
        ClearUserDependencies()

        If pnlImageCapture.Visible Then
            CaptureImageDestroy()
        End If

        MonthCalendarSelector.Hide()
        dgvBadges.Rows.Clear()
        UpdateUserBadgeCountLabel()

        m_bImageChanged = False
        ' While this flag is True, dtp_ValueChanged does nothing, so the picker resets below do
        ' not reformat the date pickers.
        m_bRecordLoading = True
        lblUserCurrentZoneTimestamp.Text = m_Settings.NCZone & GetLocalizedResource("frmMain_6548__Entry_NA")

        If cboCompanies.Items.Count = 1 Then
            cboCompanies.SelectedIndex = 0
        End If

        cboCurrentZone.SelectedIndex = -1
        cboUserZone.SelectedIndex = -1
        cboUserTimezone.SelectedIndex = -1
        cboGender.SelectedIndex = -1

        lstGroupsUsersSelected.Items.Clear()
        lstUsersZonesSelected.Items.Clear()
        lstUserTimezonesSelected.Items.Clear()
        lstUserVehicleTypesSelected.Items.Clear()
        cboUserClientSettings.SelectedIndex = -1
        tabUserImageAndFP.SelectedIndex = 0
        tabUserFinger.Text = "FP"

        ' The old fingerprint bitmap is disposed before the reference is dropped, which frees its
        ' GDI resources at once.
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
        ' New users start on the profile flagged default.
        cboUserProfiles.SelectedIndex = GetDefaultProfileIndex()

        ResetDTP(dtpUserStartDate)
        ResetDTP(dtpUserEndDate)

        m_iSelectedFingerprint = -1
        ' A fresh list rather than Clear, so nothing that still holds the old list sees it change.
        lstUserFingerprints = New List(Of FingerprintData)

        dgvBadges.Rows.Clear()
        dgvUsersZones.Rows.Clear()
        dgvUsersTimezones.Rows.Clear()

        If pnlImageCapture.Visible Then
            CaptureImageDestroy()
        End If

        ' The previous photo is disposed before the blank face replaces it.
        If picEmp.Image IsNot Nothing Then
            picEmp.Image.Dispose()
            picEmp.Image = Nothing
        End If

        setImageIntoPicRect(My.Resources.blank_face, picEmp, m_picEmpRect)
        ' With m_lstUserUDFs already cleared, every user-defined field shows a blank value.
        fillUsersUDFs(Nothing)
        btnViewLogin.Visible = False
        m_bRecordLoading = False
    End Sub

    Public Overrides Sub SetFocus()
        txtFirstName.Focus()
    End Sub

    ''' <summary>
    ''' Runs after a save. It reloads the user's non-deleted badges from the server, so badges saved
    ''' just now are included with their stored ids. It then notifies the readers with those badges
    ''' and with the numbers of badges removed in this edit.
    ''' </summary>
    Public Overrides Sub PostSave()
        Dim BadgeListToUpdate As New List(Of BadgeData)
        Dim where As String = " deleted_at IS NULL" _
            & " AND user_id=" & m_ID

        Dim sErr As String = ""
        ' Any query error is written to sErr and not checked afterwards; the loop below expects a
        ' list back.
        Dim oBadges As List(Of BaseData) = m_cXPEAPIService.FindDataObjects(ApplicationDataTypes.badges, where, -1, -1, "", sErr, "")

        For Each oBadge As BadgeData In oBadges
            BadgeListToUpdate.Add(oBadge)
        Next

        Dim lstDeletedBadgeNos As New List(Of String)

        ' Only removed badges contribute numbers. Removed groups, zones and other rows do not
        ' reach the readers.
        If DependenciesRemoved.Count > 0 Then
            For Each oBaseData As BaseData In DependenciesRemoved
                If TypeOf (oBaseData) Is BadgeData Then
                    lstDeletedBadgeNos.Add(CType(oBaseData, BadgeData).badge_no)
                End If
            Next
        End If

        m_cXPEAPIService.RFID_NotifyReadersToUpdatePersonel(BadgeListToUpdate, lstDeletedBadgeNos)
    End Sub

    ''' <summary>
    ''' Empties the child lists in place and drops the single-row objects. DependenciesRemoved is
    ''' cleared too, so removals made on one record are never applied to the next save.
    ''' </summary>
    Private Sub ClearUserDependencies()
        If m_lstBadges IsNot Nothing Then
            m_lstBadges.Clear()
        End If

        If m_lstGroupUsers IsNot Nothing Then
            m_lstGroupUsers.Clear()
        End If

        If m_lstTimezoneUsers IsNot Nothing Then
            m_lstTimezoneUsers.Clear()
        End If

        If m_lstZonesUsers IsNot Nothing Then
            m_lstZonesUsers.Clear()
        End If

        If m_lstVehicleTypesUsers IsNot Nothing Then
            m_lstVehicleTypesUsers.Clear()
        End If

        If m_lstUserUDFs IsNot Nothing Then
            m_lstUserUDFs.Clear()
        End If

        If m_lstUserDependencies IsNot Nothing Then
            m_lstUserDependencies.Clear()
        End If

        DependenciesRemoved.Clear()
        m_SelectedUserData = Nothing
        m_selectedUserProfileData = Nothing
        m_userLastZone = Nothing
        m_login = Nothing
        m_bChangingPassword = False
        m_hostData = Nothing
        m_picture = Nothing
    End Sub

    ''' <summary>
    ''' Shows a picker as empty: unchecked, Value set to now, Tag set to the UTC now, and no visible
    ''' text.
    ''' </summary>
    Private Sub ResetDTP(dtp As DateTimePicker)
        If dtp IsNot Nothing Then
            dtp.Value = Date.Now
            dtp.Tag = Date.UtcNow
            dtp.Checked = False
            ' A single space as custom format makes the picker display nothing, which is how "no
            ' date" appears.
            dtp.CustomFormat = " "
        End If
    End Sub

    ''' <summary>
    ''' With bd Nothing, returns True and changes nothing. Otherwise it clears the old dependencies,
    ''' splits the new ones, fills every field, applies edit permissions, and then fills the
    ''' picture, grids and lists. It returns False when the printing check fails or an exception
    ''' occurs, but when only the check fails the form is still filled.
    ''' </summary>
    Public Overrides Function LoadRecord(bd As BaseData, ByRef sErr As String) As Boolean
        Dim bRes As Boolean = True

        If bd Is Nothing Then
            m_bRecordLoading = False
            Return bRes
        End If

        Try
            ' Clearing must come first, or the previous user's child rows would mix with this
            ' user's rows in the per-kind lists.
            ClearUserDependencies()
            m_SelectedUserData = CType(bd, UserData)
            m_ID = bd.id

            If m_SelectedUserData.lstDependencies IsNot Nothing Then
                If m_SelectedUserData.lstDependencies.Count > 0 Then
                    FillListsFromDependencies(m_SelectedUserData.lstDependencies)
                End If
            End If

            ' A last_zone dependency replaces the occupancy that came with the record.
            If m_userLastZone IsNot Nothing Then
                m_SelectedUserData.user_occupancy = m_userLastZone
            End If

            ' Reader and zone names missing from the record are looked up on the server by id; an
            ' id of 0 or less skips the lookup.
            If m_SelectedUserData.last_seen_reader_id > 0 AndAlso String.IsNullOrEmpty(m_SelectedUserData.last_seen_reader_name) Then
                m_SelectedUserData.user_occupancy.last_seen_reader_name = cSharedClientHelpers.GetReaderNameFromID(m_cXPEAPIService, m_SelectedUserData.last_seen_reader_id)
            End If

            If m_SelectedUserData.current_zone_id > 0 AndAlso String.IsNullOrEmpty(m_SelectedUserData.current_zone) Then
                m_SelectedUserData.user_occupancy.current_zone = cSharedClientHelpers.GetCurrentZoneFromID(m_cXPEAPIService, m_SelectedUserData.current_zone_id)
            End If

            ' A failed check is logged and loading continues, but the method will return False.
            bRes = CheckDbAndDrawingViewer(sErr)

            If Not bRes Then
                DatabaseLogger.AddToDatabaseLog(sErr, LOG_TYPE.ERROR, LOG_SOURCE.CLIENT)
            End If

            m_bImageChanged = False
            btnViewEmpHistory.Show()
            pnlNewUserBadge.Hide()
            pnlUserBadges.Show()
            txtNewUserBadgeNo.Text = ""
            nudNewBadgeFacilityCode.Value = 1

            If m_Settings IsNot Nothing Then
                grbUserWatchList.Visible = m_Settings.BWatchLists
            End If

            CancelSnap()
            txtFirstName.Text = m_SelectedUserData.first_name
            txtLastName.Text = m_SelectedUserData.last_name
            txtMI.Text = m_SelectedUserData.mi
            ' An empty gender selects the blank item (-1); otherwise the stored text is converted
            ' to its integer id, for example "2" selects item id 2.
            ItemWithID.SetComboEntry(cboGender, CInt(IIf(String.IsNullOrEmpty(m_SelectedUserData.gender), -1, m_SelectedUserData.gender)), False)
            ItemWithID.SetComboEntry(cboCompanies, m_SelectedUserData.company_id, False)
            ' Rebuilt from the designer bounds so the picture below lands in the original frame.
            m_picEmpRect = New Rectangle(m_picLeft, m_picTop, m_picWidth, m_picHeight)

            ' Under a parent whose type name contains mainref, badges may always be updated;
            ' anywhere else it depends on the logged-in user's permission.
            If m_parentForm.m_Parent IsNot Nothing AndAlso m_parentForm.m_Parent.GetType().ToString().Contains(mainref) Then
                m_bAllowUpdateBadge = True
            Else
                m_bAllowUpdateBadge = LoggedInUser.GetAllowUpdateBadge()
            End If

            ItemWithID.SetComboEntry(cboCurrentZone, m_SelectedUserData.current_zone_id, False)

            If m_Settings IsNot Nothing AndAlso m_Settings.NCFirstName <> "" Then
                lblFirstName.Text = m_Settings.NCFirstName
            Else
                lblFirstName.Text = "First Name"
            End If

            If m_Settings IsNot Nothing AndAlso m_Settings.NCLastName <> "" Then
                lblLastName.Text = m_Settings.NCLastName
            Else
                lblLastName.Text = "Last Name"
            End If

            Dim sCurrentZone As String = m_SelectedUserData.current_zone

            If Not String.IsNullOrEmpty(sCurrentZone) Then
                ' The result looks like "Zone: Lobby - " followed by the zone time in local time.
                ' With no zone, only "Zone: " is shown.
                lblUserCurrentZoneTimestamp.Text = m_Settings.NCZone & ": " _
                    & sCurrentZone & " - " & m_SelectedUserData.GetCurrentZoneTimestampAsLocalTime(m_Settings.TimestampDisplayFormat)
            Else
                lblUserCurrentZoneTimestamp.Text = m_Settings.NCZone & ": "
            End If

            lblUserLastSeenReader.Text = "Reader: " & m_SelectedUserData.last_seen_reader_name

            If m_SelectedUserData.last_form_field_response.HasValue Then
                lblUserLastFormFieldResponse.Visible = True
                lblUserLastFormFieldResponse.Text = "Form Field Response: " & m_SelectedUserData.last_form_field_response.Value.ToLocalTime.ToString
            Else
                lblUserLastFormFieldResponse.Visible = False
            End If

            chkUserIsVisitor.Checked = m_SelectedUserData.is_visitor
            chkUserIsHost.Checked = m_SelectedUserData.is_host
            ' The host name fields are shown only for visitors.
            lblEmpHostName.Visible = chkUserIsVisitor.Checked
            txtEmpHostName.Visible = chkUserIsVisitor.Checked

            ' host_name comes from the host dependency, or is empty when none came with the
            ' record.
            If m_SelectedUserData.host_id > 0 Then
                If m_hostData IsNot Nothing Then
                    m_SelectedUserData.host_name = m_hostData.full_name
                Else
                    m_SelectedUserData.host_name = ""
                End If

                txtEmpHostName.Text = m_SelectedUserData.host_name
            End If

            Dim iSelectIndex As Integer = 0
            Dim bFound As Boolean = False

            ' Selects the profile by position. For example, with items A (id 5), B (id 9) and the
            ' blank (-1), profile 9 selects index 1, and a user whose profile is -1 lands on the
            ' blank item.
            For Each iwid As ItemWithID In cboUserProfiles.Items
                If iwid.ID = m_SelectedUserData.user_profile_id Then
                    cboUserProfiles.SelectedIndex = iSelectIndex
                    bFound = True
                    Exit For
                End If

                iSelectIndex += 1
            Next

            If Not bFound Then
                cboUserProfiles.SelectedIndex = -1
            End If

            txtEmpEmail.Text = m_SelectedUserData.email
            txtEmpPhone.Text = m_SelectedUserData.telephone
            txtEmployeeID.Text = m_SelectedUserData.employee_no
            txtEmpAddress1.Text = m_SelectedUserData.address_line_1
            txtEmpAddress2.Text = m_SelectedUserData.address_line_2
            txtEmpCellPhone.Text = m_SelectedUserData.telephone_cell
            txtEmpCity.Text = m_SelectedUserData.address_city
            txtEmpZipcode.Text = m_SelectedUserData.address_zip
            txtEmpState.Text = m_SelectedUserData.state
            txtEmpJobTitle.Text = m_SelectedUserData.job_title

            Try
                ' A start date that is Nothing makes the comparison Nothing, which If treats as
                ' False, so the picker is reset. A date outside the picker's range is reset as
                ' well, because setting Value there would throw.
                If m_SelectedUserData.start_date > New Date(1970, 2, 1) Then
                    Dim dStart As Date = m_SelectedUserData.start_date.Value
                    If dStart > dtpUserStartDate.MinDate AndAlso dStart < dtpUserStartDate.MaxDate Then
                        dtpUserStartDate.Checked = True
                        ' Value shows the date in local time, while Tag keeps it exactly as
                        ' stored.
                        dtpUserStartDate.Value = dStart.ToLocalTime
                        dtpUserStartDate.CustomFormat = m_Settings.TimestampDisplayFormat
                        dtpUserStartDate.Tag = dStart
                    Else
                        ResetDTP(dtpUserStartDate)
                    End If
                Else
                    ResetDTP(dtpUserStartDate)
                End If
            Catch ex As Exception
                ' The error text lands in sErr but bRes is unchanged, so LoadRecord can still
                ' return True.
                sErr = "Error In user start_date" & ex.Message
            End Try

            Try
                If m_SelectedUserData.end_date > New Date(1970, 2, 1) Then
                    Dim dEnd As Date = m_SelectedUserData.end_date.Value
                    If dEnd > dtpUserEndDate.MinDate AndAlso dEnd < dtpUserEndDate.MaxDate Then
                        dtpUserEndDate.Value = dEnd.ToLocalTime
                        dtpUserEndDate.Checked = True
                        dtpUserEndDate.CustomFormat = m_Settings.TimestampDisplayFormat
                        dtpUserEndDate.Tag = dEnd
                    Else
                        ResetDTP(dtpUserEndDate)
                    End If
                Else
                    ResetDTP(dtpUserEndDate)
                End If
            Catch ex As Exception
            End Try

            ' For the blank item, oObject is Nothing, so no profile data is kept.
            If cboUserProfiles.SelectedItem IsNot Nothing Then
                m_selectedUserProfileData = CType(CType(cboUserProfiles.SelectedItem, ItemWithIDAndObject).oObject, UserProfileData)
            End If

            ItemWithID.SetComboEntry(cboUserWatchList, m_SelectedUserData.watch_list_id, False)

            ' For a record that came from outside, the picture cannot be changed unless editing
            ' external data is allowed.
            If Not String.IsNullOrEmpty(bd.external_id) AndAlso Not m_Settings.BAllowEditingExternalData Then
                btnPicChange.Enabled = False
            End If

            ' The profile can be changed only while the user is not deleted.
            cboUserProfiles.Enabled = String.IsNullOrEmpty(m_SelectedUserData.deleted_at)

            If LoggedInUser.CanEdit = False Then
                m_parentForm.DisableTabControls(m_parentForm.tcCrud.SelectedTab)
                m_parentForm.btnAddNew.Enabled = False
            Else
                If String.IsNullOrEmpty(m_SelectedUserData.deleted_at) Then
                    ' AndAlso binds tighter than OrElse, so controls are enabled for a record that
                    ' is not external, or for an external one when editing external data is
                    ' allowed. A deleted record leaves them as they were.
                    If Not String.IsNullOrEmpty(m_SelectedUserData.external_id) AndAlso m_Settings.BAllowEditingExternalData OrElse String.IsNullOrEmpty(m_SelectedUserData.external_id) Then
                        m_parentForm.EnableTabControls(m_parentForm.tcCrud.SelectedTab)
                    End If

                    If m_parentForm.btnAddNew.Enabled = False Then
                        m_parentForm.btnAddNew.Enabled = True
                    End If
                End If
            End If

            ' Only administrators see the login button; ClearFields hides it again for the next
            ' record.
            If LoggedInUser.IsAdmin Then
                btnViewLogin.Visible = True
            End If

            If m_login IsNot Nothing Then
                btnViewLogin.Text = "View Login"
            Else
                btnViewLogin.Text = "Create Login"
            End If

            ' The logged-in account cannot change its own profile.
            If LoggedInUser.UserID = m_SelectedUserData.id Then
                cboUserProfiles.Enabled = False
            End If

            ' These run last, after the lookup lists are loaded, so names resolve. GetNameFromList
            ' falls back to showing ids.
            PopulatePictureFromServer()
            fillBadgeGrid()
            fillZoneUsersSelected()
            fillTimezoneUsersSelected(bd)
            fillGroupUsersSelected(bd)
            fillVehicleTypesSelected(bd)
            fillUsersUDFs(bd)
        Catch ex As Exception
            ' The flag is also cleared after the Try, so the date handlers work again whatever
            ' happens.
            m_bRecordLoading = False
            sErr = ex.Message
            bRes = False
            DatabaseLogger.AddToDatabaseLog("Error Loading User Record : " & ex.Message, LOG_TYPE.ERROR, LOG_SOURCE.CLIENT)
        End Try

        m_bRecordLoading = False
        Return (bRes)
    End Function

    ''' <summary>
    ''' Skipped while a record loads. Otherwise a checked picker with a real date shows the
    ''' timestamp format, and an unchecked one shows blank.
    ''' </summary>
    Private Sub dtp_ValueChanged(sender As Object, e As EventArgs) Handles dtpUserStartDate.ValueChanged, dtpUserEndDate.ValueChanged
        If Not m_bRecordLoading Then
            If dtpUserStartDate.Checked AndAlso dtpUserStartDate.Value > Date.MinValue AndAlso dtpUserStartDate.Value < Date.MaxValue Then
                dtpUserStartDate.CustomFormat = m_Settings.TimestampDisplayFormat
            Else
                dtpUserStartDate.CustomFormat = " "
            End If

            If dtpUserEndDate.Checked AndAlso dtpUserEndDate.Value > Date.MinValue AndAlso dtpUserEndDate.Value < Date.MaxValue Then
                dtpUserEndDate.CustomFormat = m_Settings.TimestampDisplayFormat
            Else
                dtpUserEndDate.CustomFormat = " "
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sorts each dependency into its list by the runtime type of its data. Types that match none
    ''' of the kinds are ignored. For single-row kinds such as picture, host, last zone and login, a
    ''' later entry overwrites an earlier one.
    ''' </summary>
    Private Sub FillListsFromDependencies(lstDependencies As List(Of BaseDataDependency))
        For Each bdd As BaseDataDependency In lstDependencies
            ' Is a BaseDataDependency so data field IS BaseData object
            Dim t As Type = bdd.data.GetType
            If t = BaseData.GetTypeFromApplicationDataType(ApplicationDataTypes.badges) Then
                m_lstBadges.Add(bdd.data)
            ElseIf t = BaseData.GetTypeFromApplicationDataType(ApplicationDataTypes.usersZones) Then
                m_lstZonesUsers.Add(bdd.data)
            ElseIf t = BaseData.GetTypeFromApplicationDataType(ApplicationDataTypes.groupsUsers) Then
                m_lstGroupUsers.Add(bdd.data)
            ElseIf t = BaseData.GetTypeFromApplicationDataType(ApplicationDataTypes.timezonesUsers) Then
                m_lstTimezoneUsers.Add(bdd.data)
            ElseIf t = BaseData.GetTypeFromApplicationDataType(ApplicationDataTypes.usersUDFs) Then
                m_lstUserUDFs.Add(bdd.data)
            ElseIf t = BaseData.GetTypeFromApplicationDataType(ApplicationDataTypes.picture) Then
                m_picture = CType(bdd.data, PictureData)
            ElseIf t = BaseData.GetTypeFromApplicationDataType(ApplicationDataTypes.host) Then
                m_hostData = CType(bdd.data, UserData)
            ElseIf t = BaseData.GetTypeFromApplicationDataType(ApplicationDataTypes.last_zone) Then
                m_userLastZone = CType(bdd.data, UserLastZoneData)
            ElseIf t = BaseData.GetTypeFromApplicationDataType(ApplicationDataTypes.logins) Then
                m_login = CType(bdd.data, LoginData)
            ElseIf t = BaseData.GetTypeFromApplicationDataType(ApplicationDataTypes.vehicleTypesUsers) Then
                m_lstVehicleTypesUsers.Add(bdd.data)
            End If
        Next
    End Sub
    Private Sub btnViewEmpHistory_Click(sender As Object, e As EventArgs) Handles btnViewEmpHistory.Click
        ' Uses the loaded user's id; LoadRecord makes this button visible.
        RaiseEvent ViewUserHistory(m_SelectedUserData.id)
    End Sub

    ''' <summary>
    ''' Adds every selected group that is not already assigned. New rows show id "-1" and carry
    ''' user_id m_ID, which is -1 for an unsaved user until getDependencyList stamps it. The record
    ''' is marked dirty even when every selected group was a duplicate.
    ''' </summary>
    Private Sub btnGroupsUsersAdd_Click(sender As Object, e As EventArgs) Handles btnGroupsUsersAdd.Click
        Try
            If lstGroupsUsers.SelectedIndex >= 0 Then

                For Each item As Ralvaria.Forms.ItemWithID In lstGroupsUsers.SelectedItems

                    ' Duplicates are checked by group_id against the in-form list, so picking the
                    ' same group twice adds it once.
                    If m_lstGroupUsers.Find(Function(gu As GroupUserData) gu.group_id = item.ID) Is Nothing Then

                        Dim oGroupUser As New GroupUserData()
                        oGroupUser.user_id = m_ID
                        Dim sName As String = item.Name

                        oGroupUser.group_id = item.ID

                        ' The list box row holds the GroupUserData itself, so
                        ' RemoveSelectedFromListBox can find it by reference.
                        lstGroupsUsersSelected.Items.Add(New ItemWithIDAndBaseData(sName, CStr(-1), oGroupUser))

                        m_lstGroupUsers.Add(oGroupUser)
                    End If
                Next

                RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Error in group to user : " & GetExceptionText(ex))
        End Try
    End Sub
    Private Sub btnGroupsUsersRemove_Click(sender As Object, e As EventArgs) Handles btnGroupsUsersRemove.Click
        RemoveSelectedFromListBox(lstGroupsUsersSelected)
    End Sub

    ''' <summary>
    ''' Same pattern as groups: each selected timezone is added once, keyed on timezone_id.
    ''' </summary>
    Private Sub btnUserTimezonesAdd_Click(sender As Object, e As EventArgs) Handles btnUserTimezonesAdd.Click
        Try
            If lstTimezones.SelectedIndex >= 0 Then

                For Each item As Ralvaria.Forms.ItemWithID In lstTimezones.SelectedItems

                    If m_lstTimezoneUsers.Find(Function(tu As TimezonesUserData) tu.timezone_id = item.ID) Is Nothing Then

                        Dim oTimezoneUser As New TimezonesUserData
                        oTimezoneUser.user_id = m_ID
                        Dim sName = item.Name

                        oTimezoneUser.timezone_id = item.ID

                        lstUserTimezonesSelected.Items.Add(New ItemWithIDAndBaseData(sName, CStr(-1), oTimezoneUser))

                        m_lstTimezoneUsers.Add(oTimezoneUser)
                    End If
                Next

                RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Error in timezone to user : " & GetExceptionText(ex))
        End Try
    End Sub
    Private Sub btnUserTimezonesRemove_Click(sender As Object, e As EventArgs) Handles btnUserTimezonesRemove.Click
        RemoveSelectedFromListBox(lstUserTimezonesSelected)
    End Sub

    ''' <summary>
    ''' Same pattern: each selected vehicle type is added once, keyed on vehicle_type_id.
    ''' </summary>
    Private Sub btnUserVehicleTypesAdd_Click(sender As Object, e As EventArgs) Handles btnUserVehicleTypesAdd.Click
        Try
            If lstVehicleTypes.SelectedIndex >= 0 Then

                For Each item As Ralvaria.Forms.ItemWithID In lstVehicleTypes.SelectedItems

                    If m_lstVehicleTypesUsers.Find(Function(tu As UserVehicleTypeData) tu.vehicle_type_id = item.ID) Is Nothing Then

                        Dim oVehicleTypeUser As New UserVehicleTypeData
                        oVehicleTypeUser.user_id = m_ID
                        Dim sName = item.Name

                        oVehicleTypeUser.vehicle_type_id = item.ID

                        lstUserVehicleTypesSelected.Items.Add(New ItemWithIDAndBaseData(sName, CStr(-1), oVehicleTypeUser))

                        m_lstVehicleTypesUsers.Add(oVehicleTypeUser)
                    End If
                Next

                RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Error in vehicle type to user : " & GetExceptionText(ex))
        End Try
    End Sub
    Private Sub btnUserVehicleTypesRemove_Click(sender As Object, e As EventArgs) Handles btnUserVehicleTypesRemove.Click
        RemoveSelectedFromListBox(lstUserVehicleTypesSelected)
    End Sub


    ''' <summary>
    ''' Adds each selected zone, optionally tied to the timezone selected in lstUsersZonesTimezones.
    ''' A zone appears once per user whatever timezone it carries.
    ''' </summary>
    Private Sub btnUsersZonesAdd_Click(sender As Object, e As EventArgs) Handles btnUsersZonesAdd.Click
        Try
            If lstZones.SelectedIndex >= 0 Then

                For Each item As Ralvaria.Forms.ItemWithID In lstZones.SelectedItems

                    Dim itemTimeZone As Ralvaria.Forms.ItemWithID = Nothing

                    If lstUsersZonesTimezones.SelectedIndex > -1 Then

                        itemTimeZone = lstUsersZonesTimezones.SelectedItem

                    End If

                    If m_lstZonesUsers.Find(Function(z As UserZoneData) z.zone_id = item.ID) Is Nothing Then

                        Dim oZoneUser As New UserZoneData
                        oZoneUser.user_id = m_ID
                        Dim sName As String = item.Name

                        oZoneUser.zone_id = item.ID

                        ' An id above -1 attaches the timezone; the row then reads, for example,
                        ' "Lobby (Weekdays)".
                        If itemTimeZone IsNot Nothing AndAlso itemTimeZone.ID > -1 Then

                            oZoneUser.timezone_id = itemTimeZone.ID
                            sName += " (" & itemTimeZone.Name & ")"

                        End If

                        lstUsersZonesSelected.Items.Add(New ItemWithIDAndBaseData(sName, CStr(-1), oZoneUser))

                        m_lstZonesUsers.Add(oZoneUser)

                    End If
                Next

                RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Error in zone/timezone to user : " & GetExceptionText(ex))
        End Try
    End Sub
    Private Sub btnUsersZonesRemove_Click(sender As Object, e As EventArgs) Handles btnUsersZonesRemove.Click
        RemoveSelectedFromListBox(lstUsersZonesSelected)
    End Sub

    ''' <summary>
    ''' Writes empty printer settings to the stored settings and to the badge printer, so the next
    ''' print starts from defaults.
    ''' </summary>
    Private Sub ClearPrintSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearPrintSettingsToolStripMenuItem.Click

        PrinterSettingsChangedHandler("")

        If bp IsNot Nothing Then

            bp.SerializedPrinterSettings = ""
        End If
    End Sub

#Region "Async Database UI Population"

    ''' <summary>
    ''' Fills every lookup list on the edit form. The operation context is kept in m_opContext,
    ''' which ValidateBadgeAsync also uses. Any exception becomes a failed ErrorResult carrying its
    ''' message.
    ''' </summary>
    Private Async Function LoadListsAsync(opContext As OperationContextCollection) As Task(Of ErrorResult)
        m_opContext = opContext
        Dim bSuccess As Boolean = True
        Dim sMessage As String = ""

        Try
            ' Every list is cleared before it is refilled, so loading again does not duplicate
            ' entries.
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

            ' Eleven requests start together, each with its own operation id, and are awaited as
            ' one below.
            Dim tskUDFs As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.UDFs, "", opContext.CreateOperationId)
            Dim tskGroups As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.Groups, "", opContext.CreateOperationId)
            Dim tskTimezones As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.Timezones, "", opContext.CreateOperationId)
            Dim tskVehicleTypes As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.VehicleTypes, "", opContext.CreateOperationId)
            Dim tskZones As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.Zones, "", opContext.CreateOperationId)
            Dim tskUserProfiles As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.UserProfiles, "", opContext.CreateOperationId)
            Dim tskBadgeTypes As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.BadgeTypes, "", opContext.CreateOperationId)
            ' Uses the overload that also takes a filter, so only groups that are not deleted and
            ' are flagged default come back.
            Dim tskGrpDefault As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.Groups, " WHERE deleted_at IS NULL AND is_default = 1", "", opContext.CreateOperationId)
            Dim tskClientSettings As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.ClientSettings, "", opContext.CreateOperationId)
            Dim tskCompanies As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.Companies, "", opContext.CreateOperationId)
            Dim tskWatchLists As Task(Of List(Of BaseData)) = GetListAsync(ApplicationDataTypes.WatchLists, "", opContext.CreateOperationId)

            ' If any request fails, the await throws into the Catch; the lookups then keep their
            ' earlier contents and nothing after this point runs.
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

            ' The blank entry (-1) comes first so an empty gender can be selected; each enum value
            ' follows, with its name as text and its number as id.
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
                ' BeginUpdate holds repainting until all zones are added to both controls.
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
                    ' Items carry the profile object, which GetDefaultProfileIndex and LoadRecord
                    ' read. The blank item (-1) added afterwards lets a user have no profile; it
                    ' exists only when profiles were loaded.
                    cboUserProfiles.Items.Add(New Ralvaria.Forms.ItemWithIDAndObject(oProfile.name, oProfile.id, oProfile))
                    If oProfile.is_default Then
                        iDefaultUserProfileId = oProfile.id
                    End If
                Next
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

            ' The blank watch list entry is added even when no watch lists exist.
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

        ' Added on every load, and whether or not the lists loaded, so the first and last names
        ' are always validated.
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtFirstName, lblFirstName))
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtLastName, lblLastName))

        Return New ErrorResult(bSuccess, sMessage)
    End Function

#Region "Badges Database Update"

    ''' <summary>
    ''' Checks the server first and then the in-form list. A blank facility code becomes "-1" so it
    ''' matches the ISNULL default in the query. Single quotes are doubled for the SQL literal, for
    ''' example 12'3 becomes 12''3.
    ''' </summary>
    Private Async Function ValidateBadgeAsync(oBadge As BadgeData) As Task(Of ErrorResult)
        Dim sMessage As String = ""
        Dim bError As Boolean = False
        Dim sFacilityCode As String = ""

        If String.IsNullOrEmpty(oBadge.facility_code) Then
            sFacilityCode = "-1"
        Else
            sFacilityCode = oBadge.facility_code
        End If

        Dim sBadgeNo As String = If(oBadge.badge_no, "").Replace("'", "''")
        sFacilityCode = sFacilityCode.Replace("'", "''")

        ' id <> excludes the badge itself, which for a new badge (-1) excludes nothing. The exists
        ' clause ignores badges held by deleted users.
        Dim sWhere As String = " deleted_at is null and badge_no = '" & sBadgeNo & "' and ISNULL(facility_code,'-1') = '" & sFacilityCode & "' and id <> " & CStr(oBadge.id) & " and exists (select id from users where id = badges.user_id and deleted_at IS NULL)"

        Dim lstBadges As List(Of BaseData) = Await GetListAsync(ApplicationDataTypes.Badges, sWhere, " badge_no ASC", m_opContext.CreateOperationId)

        ' On a match the error is logged and shown, and the method returns at once, skipping the
        ' in-form check.
        If lstBadges IsNot Nothing AndAlso lstBadges.Count > 0 Then
            Dim sError As String = "Badge number " & oBadge.badge_no & " already in use!"
            DatabaseLogger.AddToDatabaseLog(sError)
            m_cXPEAPIService.ShowErrorMessage(sError)
            bError = True
            Return New ErrorResult(Not bError, sError)
        End If

        ' The in-form duplicate check applies only to unsaved badges (id -1), matching on both
        ' badge number and facility code.
        If m_lstBadges.Find(Function(b As BadgeData) b.badge_no = oBadge.badge_no AndAlso b.facility_code = oBadge.facility_code) IsNot Nothing AndAlso oBadge.id = -1 Then
            DatabaseLogger.AddToDatabaseLog("Badge already added for the user!")
            m_cXPEAPIService.ShowErrorMessage("Badge already added for the user!")
            sMessage = "Badge already added for the user!"
            bError = True
        End If

        Return New ErrorResult(Not bError, sMessage)
    End Function

#End Region
#End Region

    Public Overrides Function LoadFormData(opContext As OperationContextCollection) As Task(Of ErrorResult)
        Return LoadListsAsync(opContext)
    End Function

    Public Overrides Function GetApplicationDataType() As modXPEModelDataTypes.ApplicationDataTypes
        Return modXPEModelDataTypes.ApplicationDataTypes.Users
    End Function

    Public Overrides Function GetDataTypeName() As String
        Return "Users"
    End Function

    ''' <summary>
    ''' Builds the user from every field LoadRecord shows. The loaded user is updated in place, so
    ''' what the form does not show (host, external id) stays; a new user starts empty.
    ''' </summary>
    Public Overrides Function GetData() As BaseData
        ' GetData updates the loaded user in place; with no loaded user, a new UserData is built.
        Dim oUser As UserData = If(m_SelectedUserData, New UserData())

        oUser.id = m_ID
        oUser.first_name = txtFirstName.Text
        oUser.last_name = txtLastName.Text
        oUser.mi = txtMI.Text
        ' Each combo falls back to -1 when nothing usable is selected, the same id as the blank
        ' items.
        oUser.gender = NullToInteger(ItemWithID.GetComboIDValue(cboGender, Nothing), -1)
        oUser.company_id = NullToInteger(ItemWithID.GetComboIDValue(cboCompanies, Nothing), -1)
        oUser.current_zone_id = NullToInteger(ItemWithID.GetComboIDValue(cboCurrentZone, Nothing), -1)
        oUser.user_profile_id = NullToInteger(ItemWithID.GetComboIDValue(cboUserProfiles, Nothing), -1)
        oUser.watch_list_id = NullToInteger(ItemWithID.GetComboIDValue(cboUserWatchList, Nothing), -1)
        oUser.is_visitor = chkUserIsVisitor.Checked
        oUser.is_host = chkUserIsHost.Checked
        oUser.email = txtEmpEmail.Text
        oUser.telephone = txtEmpPhone.Text
        oUser.employee_no = txtEmployeeID.Text
        oUser.address_line_1 = txtEmpAddress1.Text
        oUser.address_line_2 = txtEmpAddress2.Text
        oUser.telephone_cell = txtEmpCellPhone.Text
        oUser.address_city = txtEmpCity.Text
        oUser.address_zip = txtEmpZipcode.Text
        oUser.state = txtEmpState.Text
        oUser.job_title = txtEmpJobTitle.Text
        oUser.start_date = GetDTPDate(dtpUserStartDate)
        oUser.end_date = GetDTPDate(dtpUserEndDate)

        ' Copies grid edits into m_lstUserUDFs. New field values are saved only if this runs
        ' before getDependencyList stamps and collects that list.
        GetUDFValuesFromGrid()
        Return oUser
    End Function

    ''' <summary>
    ''' An unchecked picker is no date. Value shows the date in local time (its Tag keeps it as
    ''' stored), so it goes back converted to UTC.
    ''' </summary>
    Private Function GetDTPDate(dtp As DateTimePicker) As Date?
        If Not dtp.Checked Then
            Return Nothing
        End If

        ' For example, a picker showing 10:00 on a machine two hours ahead of UTC returns 08:00
        ' UTC.
        Return dtp.Value.ToUniversalTime()
    End Function

    ''' <summary>
    ''' The photo's frame is known only once the designer has placed picEmp; a form opened for a new
    ''' user shows the blank face in it.
    ''' </summary>
    Private Sub frmUsers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_picEmpRect = New Rectangle(m_picLeft, m_picTop, m_picWidth, m_picHeight)

        If picEmp.Image Is Nothing Then
            setImageIntoPicRect(My.Resources.blank_face, picEmp, m_picEmpRect)
        End If
    End Sub

    ''' <summary>
    ''' Takes the selected rows out of lst and their entries out of the user's lists. An entry that
    ''' is already stored goes to DependenciesRemoved, so the save deletes it.
    ''' </summary>
    Private Sub RemoveSelectedFromListBox(lst As ListBox)
        ' Without a selection nothing changes and the record is not marked dirty.
        If lst.SelectedIndex < 0 Then
            Return
        End If

        ' A copy of the selection: under Mono, removing an item drops the rest of the selection.
        For Each item As ItemWithIDAndBaseData In lst.SelectedItems.Cast(Of ItemWithIDAndBaseData).ToList()
            Dim oEntry As BaseData = item.Data

            ' Remove does nothing on a list that lacks the entry, so one routine serves all four
            ' list boxes. The combined list is cleaned by reference because it may hold the same
            ' entry more than once.
            m_lstGroupUsers.Remove(oEntry)
            m_lstZonesUsers.Remove(oEntry)
            m_lstTimezoneUsers.Remove(oEntry)
            m_lstVehicleTypesUsers.Remove(oEntry)
            m_lstUserDependencies.RemoveAll(Function(d) d Is oEntry)

            ' Unsaved entries (id -1) just disappear; stored ones must be deleted on save.
            If oEntry.id > 0 Then
                DependenciesRemoved.Add(oEntry)
            End If

            lst.Items.Remove(item)
        Next

        RecordIsDirtySub()
    End Sub

    ''' <summary>
    ''' Name of the record with id iID in lst, or the id itself when the list lacks it.
    ''' </summary>
    Private Function GetNameFromList(lst As List(Of BaseData), iID As Integer) As String
        Dim o As Object = Nothing

        If lst IsNot Nothing Then
            ' For example, with id 7 named "Lobby" in the list, 7 gives "Lobby", while a missing
            ' id 8 gives "8".
            o = lst.Find(Function(x) x.id = iID)
        End If

        Return If(o Is Nothing, CStr(iID), CStr(o.name))
    End Function

    ''' <summary>
    ''' Shows the user's zones as "Zone (Timezone)", or the zone alone when it has no timezone.
    ''' </summary>
    Private Sub fillZoneUsersSelected()
        FillAssignedList(lstUsersZonesSelected, m_lstZonesUsers,
                         Function(x)
                             Dim oZoneUser As UserZoneData = CType(x, UserZoneData)
                             Dim sName As String = GetNameFromList(m_lstZones, oZoneUser.zone_id)
                             ' A timezone_id of 0 or below shows the zone alone; for example, zone
                             ' 7 with timezone 3 reads "Lobby (Weekdays)".
                             If oZoneUser.timezone_id > 0 Then
                                 sName += " (" & GetNameFromList(m_lstTimezones, oZoneUser.timezone_id) & ")"
                             End If
                             Return sName
                         End Function)
    End Sub

    Private Sub fillTimezoneUsersSelected(bd As BaseData)
        FillAssignedList(lstUserTimezonesSelected, m_lstTimezoneUsers, Function(x) GetNameFromList(m_lstTimezones, CType(x, TimezonesUserData).timezone_id))
    End Sub

    Private Sub fillGroupUsersSelected(bd As BaseData)
        FillAssignedList(lstGroupsUsersSelected, m_lstGroupUsers, Function(x) GetNameFromList(m_lstGroups, CType(x, GroupUserData).group_id))
    End Sub

    Private Sub fillVehicleTypesSelected(bd As BaseData)
        FillAssignedList(lstUserVehicleTypesSelected, m_lstVehicleTypesUsers, Function(x) GetNameFromList(m_lstVehicleTypes, CType(x, UserVehicleTypeData).vehicle_type_id))
    End Sub

    ''' <summary>
    ''' Lists the user's entries by the given name; each row carries its entry, as the add handlers'
    ''' rows do.
    ''' </summary>
    Private Sub FillAssignedList(lst As ListBox, lstEntries As List(Of BaseData), getName As Func(Of BaseData, String))
        ' Cleared first, so refilling for another user never leaves old rows behind.
        lst.Items.Clear()

        For Each oEntry As BaseData In lstEntries
            ' Rows carry the entry's stored id, whereas rows made by the add handlers carry "-1".
            lst.Items.Add(New ItemWithIDAndBaseData(getName(oEntry), CStr(oEntry.id), oEntry))
        Next
    End Sub

    ''' <summary>
    ''' Shows the user's badges (m_lstBadges) with their badge type names, then their count.
    ''' </summary>
    Private Sub fillBadgeGrid()
        dgvBadges.Rows.Clear()

        For Each oBadge As BadgeData In m_lstBadges
            ' The type name is shown only for a type id above 0; otherwise the cell is left empty.
            dgvBadges.Rows.Add(oBadge.badge_no, oBadge.facility_code, If(oBadge.badge_type_id > 0, GetNameFromList(m_lstBadgeTypes, oBadge.badge_type_id), ""))
        Next

        UpdateUserBadgeCountLabel()
    End Sub

    Private Sub UpdateUserBadgeCountLabel()
        ' Counts grid rows, so it is correct only after the grid has been filled or cleared.
        lblUserBadgeCount.Text = "Badges: " & dgvBadges.Rows.Count
    End Sub

    Private Sub btnAddBadge_Click(sender As Object, e As EventArgs) Handles btnAddBadge.Click
        ' Each new badge starts with an empty number and facility code 1.
        txtNewUserBadgeNo.Text = ""
        nudNewBadgeFacilityCode.Value = 1
        pnlNewUserBadge.Show()
        txtNewUserBadgeNo.Focus()
    End Sub

    Private Sub btnCancelNewBadge_Click(sender As Object, e As EventArgs) Handles btnCancelNewBadge.Click
        pnlNewUserBadge.Hide()
    End Sub

    ''' <summary>
    ''' The badge joins the user's list (saved with the user) only when ValidateBadgeAsync accepts
    ''' it; a refused one has had its message shown there.
    ''' </summary>
    Private Async Sub btnSaveNewBadge_Click(sender As Object, e As EventArgs) Handles btnSaveNewBadge.Click
        ' A blank or whitespace-only number just returns focus to the box.
        If txtNewUserBadgeNo.Text.Trim() = "" Then
            SetFocusToTextBox(txtNewUserBadgeNo)
            Return
        End If

        Dim oBadge As New BadgeData()
        ' id -1 marks the badge as unsaved, for ValidateBadgeAsync's duplicate check and its id
        ' exclusion.
        oBadge.id = -1
        oBadge.user_id = m_ID
        oBadge.badge_no = txtNewUserBadgeNo.Text.Trim()
        ' The up-down's number becomes text here, for example 1 becomes "1".
        oBadge.facility_code = nudNewBadgeFacilityCode.Value

        Dim oResult As ErrorResult = Await ValidateBadgeAsync(oBadge)

        ' On refusal the panel stays open so the number can be corrected.
        If oResult.bRet Then
            m_lstBadges.Add(oBadge)
            fillBadgeGrid()
            pnlNewUserBadge.Hide()
            RecordIsDirtySub()
        End If
    End Sub

    ''' <summary>
    ''' Shows the user's picture dependency, or the blank face when the user has none.
    ''' </summary>
    Private Sub PopulatePictureFromServer()
        If m_picture IsNot Nothing AndAlso m_picture.picture IsNot Nothing AndAlso m_picture.picture.Length > 0 Then
            ' The Bitmap copy lets the stream be disposed; an image read straight from a stream
            ' needs that stream to stay open.
            Using ms As New IO.MemoryStream(m_picture.picture)
                setImageIntoPicRect(New Bitmap(Image.FromStream(ms)), picEmp, m_picEmpRect)
            End Using
        Else
            setImageIntoPicRect(My.Resources.blank_face, picEmp, m_picEmpRect)
        End If
    End Sub

    ''' <summary>
    ''' Nothing whenever no webcam is running; CaptureImageDestroy sets it back to Nothing.
    ''' </summary>
    Dim m_videoSource As IVideoSource = Nothing

    ''' <summary>
    ''' Stops the webcam and detaches it from VideoSource_NewFrame, and hides the capture panel.
    ''' </summary>
    Private Sub CaptureImageDestroy()
        If m_videoSource IsNot Nothing Then
            ' The handler is removed before the stop is signalled, so frames that arrive while the
            ' source shuts down no longer reach picEmp.
            RemoveHandler m_videoSource.NewFrame, eh
            m_videoSource.SignalToStop()
            m_videoSource = Nothing
        End If

        pnlImageCapture.Hide()
    End Sub

    ''' <summary>
    ''' Leaves a snapshot in progress without taking a picture.
    ''' </summary>
    Private Sub CancelSnap()
        CaptureImageDestroy()
    End Sub

    ''' <summary>
    ''' Puts a copy of the webcam's frame into the photo. Frames come from the camera's thread.
    ''' </summary>
    Private Sub VideoSource_NewFrame(sender As Object, eventArgs As NewFrameEventArgs)
        ' Cloned because the video source owns the frame and reuses it once the handler returns.
        Dim oFrame As Bitmap = CType(eventArgs.Frame.Clone(), Bitmap)

        If picEmp.InvokeRequired Then
            ' Frames arrive on the camera's thread, so drawing is posted to the UI thread without
            ' waiting for it.
            picEmp.BeginInvoke(Sub() setImageIntoPicRect(oFrame, picEmp, m_picEmpRect))
        Else
            setImageIntoPicRect(oFrame, picEmp, m_picEmpRect)
        End If
    End Sub

    ''' <summary>
    ''' One row per user-defined field (m_UDFs) with this user's value (m_lstUserUDFs); the row's
    ''' Tag holds the field.
    ''' </summary>
    Private Sub fillUsersUDFs(bd As BaseData)
        ' With no field definitions loaded yet, the grid is left empty.
        dgvUserUDFs.Rows.Clear()

        If m_UDFs Is Nothing Then
            Return
        End If

        For Each oUDF As UserDefinedData In m_UDFs
            ' The value is matched by udf_id; a field without an entry shows an empty cell.
            Dim oValue As UsersUDFsData = m_lstUserUDFs.Find(Function(u As UsersUDFsData) u.udf_id = oUDF.id)
            Dim iRow As Integer = dgvUserUDFs.Rows.Add(oUDF.name, If(oValue Is Nothing, "", oValue.value))

            ' GetUDFValuesFromGrid reads this Tag to know which field each row belongs to.
            dgvUserUDFs.Rows(iRow).Tag = oUDF
        Next
    End Sub

    ''' <summary>
    ''' Copies the grid's values into this user's UsersUDFsData entries, making an entry for a field
    ''' that had none and now has a value.
    ''' </summary>
    Private Sub GetUDFValuesFromGrid()
        ' A blank cell with no entry creates nothing, while an existing entry whose cell was
        ' cleared keeps its row with an empty value.
        For Each row As DataGridViewRow In dgvUserUDFs.Rows
            ' Every row gets its Tag in fillUsersUDFs, so the cast finds a field definition.
            Dim iUDF As Integer = CType(row.Tag, UserDefinedData).id
            Dim sValue As String = NullToString(row.Cells(colUDFValue.Index).Value, "")
            Dim oValue As UsersUDFsData = m_lstUserUDFs.Find(Function(u As UsersUDFsData) u.udf_id = iUDF)

            If oValue Is Nothing AndAlso sValue <> "" Then
                oValue = New UsersUDFsData()
                oValue.udf_id = iUDF
                m_lstUserUDFs.Add(oValue)
            End If

            If oValue IsNot Nothing Then
                oValue.value = sValue
            End If
        Next
    End Sub

    ''' <summary>
    ''' Any edited field value marks the record as needing a save.
    ''' </summary>
    Private Sub dgvUserUDFs_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvUserUDFs.CellValueChanged
        RecordIsDirtySub()
    End Sub

    ''' <summary>
    ''' The badge printing a user record offers needs the server and the badge printer helper.
    ''' </summary>
    Private Function CheckDbAndDrawingViewer(ByRef sErr As String) As Boolean
        ' Either one missing makes LoadRecord return False with this message, although the form is
        ' still filled.
        If m_cXPEAPIService Is Nothing OrElse bp Is Nothing Then
            sErr = "Badge printing is not available: no server or badge printer."
            Return False
        End If

        Return True
    End Function

End Class
