Imports System.Configuration
Imports System.Threading
Imports Microsoft.Data.Sqlite
Imports Ralvaria.Authentication
Imports Ralvaria.Models
Imports XPressEntry

''' <summary>frmUsers: the common editor drives a real frmUsers on a data file of its own; results are read back from the file.</summary>
Public Class UsersTests
    Implements IDisposable

    ''' <summary>The host's settings store, as the example's: the printer settings are user-scoped.</summary>
    Public Class TestSettings
        Inherits ApplicationSettingsBase

        ''' <summary>
        ''' User scope with an empty default means a fresh TestSettings reads "" until a value has
        ''' been stored, which the printer test relies on when it builds new instances to see what
        ''' was kept.
        ''' </summary>
        <UserScopedSetting(), DefaultSettingValue("")>
        Public Property SerializedPrinterSettings As String
            Get
                Return CStr(Me("SerializedPrinterSettings"))
            End Get
            Set(value As String)
                Me("SerializedPrinterSettings") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Field initializers run in declaration order, so the data file exists before the server on
    ''' the next line is built on it; xUnit makes a new instance for each test, so each test works
    ''' on a file of its own.
    ''' </summary>
    Private ReadOnly m_sFile As String = NewDataFile()
    Private ReadOnly m_server As New XPressEntryServer(m_sFile)
    Private ReadOnly m_settings As New cSettingsVariables()
    Private ReadOnly m_appSettings As New TestSettings()
    Private ReadOnly m_messages As New List(Of String)
    Private m_ed As frmAddEditInfo
    Private m_frm As frmUsers

    Public Sub New()
        ' Signs a login in before any form is built; DeletingTheSignedInLoginsOwnUserIsRefused
        ' signs in again with other values before it calls Open.
        LoggedInUser.SignIn(1, 1, True, True, True)
        ' Seed data: group 'Old' has deleted_at set and the tests expect it left out of the group
        ' list; 'Employee' is the one default profile, which a new user is expected to get; users
        ' 3 and 4 are the records the tests select, so a user added here gets an id above 4.
        Sql(m_sFile, "INSERT INTO groups (id, name, is_default, deleted_at) VALUES (1, 'Staff', 1, NULL), (2, 'Night', 0, NULL), (3, 'Old', 0, '2024-01-01');" &
            "INSERT INTO timezones (id, name) VALUES (1, 'Day'), (2, 'Late');" &
            "INSERT INTO zones (id, name) VALUES (1, 'Lobby'), (2, 'Lab');" &
            "INSERT INTO vehicle_types (id, name) VALUES (1, 'Car'), (2, 'Van');" &
            "INSERT INTO user_profiles (id, name, is_default) VALUES (1, 'Visitor', 0), (2, 'Employee', 1);" &
            "INSERT INTO companies (id, name) VALUES (1, 'Acme'), (2, 'Globex');" &
            "INSERT INTO watch_lists (id, name) VALUES (1, 'VIP');" &
            "INSERT INTO badge_types (id, name) VALUES (1, 'Prox');" &
            "INSERT INTO udfs (id, name) VALUES (1, 'Shirt'), (2, 'Parking');" &
            "INSERT INTO users (id, first_name, last_name, employee_no) VALUES (3, 'Ann', 'Lee', 'E3'), (4, 'Hal', 'Host', 'E4');")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The editor exists only if Open ran, so a test that never opened it has nothing to
        ' dispose.
        If m_ed IsNot Nothing Then m_ed.Dispose()
        ' Clears the connection pools so no pooled connection still holds the file open when it is
        ' deleted.
        SqliteConnection.ClearAllPools()
        File.Delete(m_sFile)
    End Sub

    ''' <summary>The rows of a query on the data file, each as its values joined by "|".</summary>
    Private Function Rows(sText As String) As List(Of String)
        Dim lst As New List(Of String)
        ' A new connection for each query, so reads see what the form has already committed to the
        ' file.
        Using cn As New SqliteConnection("Data Source=" & m_sFile), cmd = cn.CreateCommand()
            cn.Open()
            cmd.CommandText = sText
            Using rd = cmd.ExecuteReader()
                While rd.Read()
                    ' A NULL column becomes an empty field, so user 3 with no deleted_at reads
                    ' "3|", and an integer column reads as its digits.
                    lst.Add(String.Join("|", Enumerable.Range(0, rd.FieldCount).Select(Function(i) If(rd.IsDBNull(i), "", CStr(rd.GetValue(i))))))
                End While
            End Using
        End Using
        Return lst
    End Function

    ''' <summary>
    ''' Takes what the forms post back after an await, to run on the test's thread when PumpUntil pumps
    ''' (Mono's Windows Forms context posts to the thread that first made a control, maybe another test's,
    ''' and is put in place as controls are made, so this one is set just before a form starts its work).
    ''' </summary>
    Private Class PumpContext
        Inherits SynchronizationContext
        ''' <summary>
        ''' Work posted by the forms waits here and runs only when PumpUntil drains it on the test's
        ''' thread.
        ''' </summary>
        Public ReadOnly Posted As New Concurrent.ConcurrentQueue(Of Action)

        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            ' Post never runs the callback at once; it only queues it.
            Posted.Enqueue(Sub() d(state))
        End Sub

        Public Overrides Function CreateCopy() As SynchronizationContext
            ' Returns itself, so every copy made of the context feeds the same queue.
            Return Me
        End Function
    End Class

    Private ReadOnly m_context As New PumpContext()

    ''' <summary>Opens frmUsers in the editor, as the example does, and waits for its lists.</summary>
    Private Sub Open()
        m_ed = New frmAddEditInfo(m_server, m_settings)
        ' Collects the editor's messages instead of showing them, so tests can assert on the exact
        ' texts.
        m_ed.ShowMessage = Sub(s) m_messages.Add(s)
        m_frm = New frmUsers(m_server, m_ed, m_appSettings)
        m_ed.HostForm(m_frm)
        ' Set just before Show, so the awaits in the form's loading resume through m_context
        ' rather than a context tied to another thread.
        SynchronizationContext.SetSynchronizationContext(m_context)
        m_ed.Show()
        ' The lists fill after an await, so the test pumps until both the gender box and the
        ' record list have items.
        PumpUntil(Function() m_frm.cboGender.Items.Count > 0 AndAlso m_ed.lstRecords.Items.Count > 0)
    End Sub

    ''' <summary>
    ''' Runs Windows Forms messages and posted work until done() holds, for at most 10 seconds.
    ''' </summary>
    Private Sub PumpUntil(done As Func(Of Boolean))
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Dim posted As Action = Nothing
            ' Drains the queue to empty, including anything a posted action queues while it runs.
            While m_context.Posted.TryDequeue(posted)
                posted()
            End While
            If done() Then Exit Do
            Thread.Sleep(5)
        Loop While sw.ElapsedMilliseconds < 10000
        ' One last message pump and check after the loop, so a timeout fails with "timed out"
        ' rather than passing silently.
        Application.DoEvents()
        Assert.True(done(), "timed out")
    End Sub

    ''' <summary>Clicks a button as a user would: its tabs brought forward first.</summary>
    Private Sub Click(btn As Button)
        Dim ctl As Control = btn
        While ctl IsNot Nothing
            ' Walks up from the button and brings each enclosing tab page forward in its
            ' TabControl, so the button is on a shown tab when it is clicked.
            If TypeOf ctl Is TabPage Then CType(ctl.Parent, TabControl).SelectedTab = CType(ctl, TabPage)
            ctl = ctl.Parent
        End While
        ' Set again before each click, since a click can start work that awaits and must resume
        ' through m_context.
        SynchronizationContext.SetSynchronizationContext(m_context)
        btn.PerformClick()
        Application.DoEvents()
    End Sub

    Private Sub Pick(lst As ListBox, ParamArray names As String())
        ' Clears the selection first, so calling Pick with no names leaves nothing selected;
        ' picking several names needs a list box that allows multiple selection.
        lst.ClearSelected()
        For i As Integer = 0 To lst.Items.Count - 1
            If names.Contains(lst.Items(i).ToString()) Then lst.SetSelected(i, True)
        Next
    End Sub

    Private Function Texts(items As IEnumerable) As String()
        Return items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
    End Function

    Private Sub Save()
        ' Save must be enabled as a user would see it before the save runs; on a failed save the
        ' collected messages become the failure text.
        Assert.True(m_ed.btnSave.Enabled)
        Assert.True(m_ed.SaveRecord(), String.Join(" ", m_messages))
    End Sub

    Private Function Grid(dgv As DataGridView) As String()
        ' Each grid row becomes its cell values joined by "|"; an empty cell gives an empty field,
        ' so a badge with no type reads "B9|2|".
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray()
    End Function

    Private Sub AddBadge(sNo As String, iFacility As Integer)
        ' Opens the new-badge panel, fills in number and facility code, then saves it; the result
        ' arrives later, so callers pump for it.
        Click(m_frm.btnAddBadge)
        m_frm.txtNewUserBadgeNo.Text = sNo
        m_frm.nudNewBadgeFacilityCode.Value = iFacility
        Click(m_frm.btnSaveNewBadge)
    End Sub

    <Fact>
    Public Sub ListsLoadAndTheFilterNarrowsTheUsers()
        Open()
        ' 'Old' is expected to be missing because it is marked deleted.
        Assert.Equal({"Staff", "Night"}, Texts(m_frm.lstGroupsUsers.Items))
        Assert.Equal({"Lobby", "Lab"}, Texts(m_frm.lstZones.Items))
        Assert.Equal({"Lobby", "Lab"}, Texts(m_frm.cboCurrentZone.Items))
        Assert.Equal({"Day", "Late"}, Texts(m_frm.lstTimezones.Items))
        Assert.Equal({"Day", "Late"}, Texts(m_frm.lstUsersZonesTimezones.Items))
        Assert.Equal({"Car", "Van"}, Texts(m_frm.lstVehicleTypes.Items))
        Assert.Equal({"Visitor", "Employee", ""}, Texts(m_frm.cboUserProfiles.Items))
        Assert.Equal({"Acme", "Globex"}, Texts(m_frm.cboCompanies.Items))
        Assert.Equal({"", "VIP"}, Texts(m_frm.cboUserWatchList.Items))
        Assert.Equal({"", "Unknown", "Male", "Female", "Other"}, Texts(m_frm.cboGender.Items))
        ' Records are expected to read employee number, last name, then first name, and the filter
        ' "lee, ann" to leave only Ann Lee.
        Assert.Equal({"E3 Lee Ann", "E4 Host Hal"}, Texts(m_ed.lstRecords.Items))
        m_ed.txtFilter.Text = "lee, ann"
        Assert.Equal({"E3 Lee Ann"}, Texts(m_ed.lstRecords.Items))
        Assert.Empty(m_messages)
    End Sub

    <Fact>
    Public Sub AddUserWithTheDefaultProfileNeedsFirstAndLastName()
        Open()
        Assert.Equal("Employee", m_frm.cboUserProfiles.Text)
        m_frm.txtFirstName.Text = "Zoe"
        ' Only the first name is filled in, so this save must fail on the last name; the next one
        ' fails on the first name, which gives the two messages in that order.
        Assert.False(m_ed.SaveRecord())
        m_frm.txtFirstName.Text = ""
        m_frm.txtLastName.Text = "Ray"
        Assert.False(m_ed.SaveRecord())
        Assert.Equal({"Last Name cannot be empty.", "First Name cannot be empty."}, m_messages)
        ' Two rows are still the seeded users 3 and 4, so neither failed save wrote anything.
        Assert.Equal(2, Rows("SELECT id FROM users").Count)
        m_frm.txtFirstName.Text = "Zoe"
        Save()
        ' Profile id 2 is the seeded default 'Employee' shown by the profile box above.
        Assert.Equal({"Zoe|Ray|2"}, Rows("SELECT first_name, last_name, user_profile_id FROM users WHERE id > 4"))
    End Sub

    <Fact>
    Public Sub EditShowsAndSavesEveryField()
        ' Fills every column of user 3 and adds a reader and a last-zone row, so every field and
        ' label of the form has a known value to show.
        Sql(m_sFile, "UPDATE users SET mi = 'Q', email = 'ann@x', telephone = '111', telephone_cell = '222', address_line_1 = '1 Main', address_line_2 = 'Apt 2'," &
            " address_city = 'Town', state = 'ST', address_zip = '12345', job_title = 'Chemist', company_id = 1, gender = 2, user_profile_id = 1," &
            " watch_list_id = 1, start_date = '2024-03-01 08:00:00', end_date = '2030-06-30 17:00:00', is_visitor = 1, is_host = 0, host_id = 4," &
            " current_zone_id = 2, last_seen_reader_id = 9, last_form_field_response = '2024-05-05 10:00:00' WHERE id = 3;" &
            "INSERT INTO readers (id, name) VALUES (9, 'Gate');" &
            "INSERT INTO user_last_zones (user_id, zone_id, current_zone, current_zone_timestamp) VALUES (3, 2, 'Lab', '2024-05-05 09:00:00');")
        Open()
        Assert.True(m_ed.SelectRecord(3), String.Join(" ", m_messages))
        Dim f As frmUsers = m_frm
        Dim boxes As Control() = {f.txtFirstName, f.txtLastName, f.txtMI, f.txtEmpEmail, f.txtEmpPhone, f.txtEmpCellPhone, f.txtEmpAddress1, f.txtEmpAddress2,
            f.txtEmpCity, f.txtEmpState, f.txtEmpZipcode, f.txtEmpJobTitle, f.txtEmployeeID, f.cboCompanies, f.cboGender, f.cboUserProfiles, f.cboUserWatchList,
            f.cboCurrentZone, f.txtEmpHostName}
        Assert.Equal({"Ann", "Lee", "Q", "ann@x", "111", "222", "1 Main", "Apt 2", "Town", "ST", "12345", "Chemist", "E3", "Acme", "Female", "Visitor", "VIP",
                      "Lab", "Hal Host"}, boxes.Select(Function(c) c.Text))
        Assert.Equal({True, False, True, True}, {f.chkUserIsVisitor.Checked, f.chkUserIsHost.Checked, f.dtpUserStartDate.Checked, f.dtpUserEndDate.Checked})
        ' The stored times have no kind, and ToLocalTime treats that as UTC, so the test expects
        ' the file's times to be UTC and shown as local time.
        Assert.Equal(New Date(2024, 3, 1, 8, 0, 0).ToLocalTime(), f.dtpUserStartDate.Value)
        Assert.Equal(New Date(2030, 6, 30, 17, 0, 0).ToLocalTime(), f.dtpUserEndDate.Value)
        Assert.Equal("Zone: Lab - " & New Date(2024, 5, 5, 9, 0, 0).ToLocalTime().ToString("yyyy-MM-dd"), f.lblUserCurrentZoneTimestamp.Text)
        Assert.Equal("Reader: Gate", f.lblUserLastSeenReader.Text)
        Assert.Equal("Form Field Response: " & New Date(2024, 5, 5, 10, 0, 0).ToLocalTime().ToString(), f.lblUserLastFormFieldResponse.Text)
        ' These 13 values go into the first 13 boxes, from first name to employee number; the
        ' combo boxes and the host name are set apart from them.
        Dim sNew As String() = {"Anne", "Li", "R", "anne@y", "333", "444", "2 Side", "Unit 3", "City", "TS", "54321", "Boss", "E33"}
        For i As Integer = 0 To sNew.Length - 1
            boxes(i).Text = sNew(i)
        Next
        f.cboCompanies.SelectedIndex = 1
        ' Index 2 is "Male" and is expected to save gender 1, just as stored gender 2 shows as
        ' "Female" at index 3, so the stored value is the index less one.
        f.cboGender.SelectedIndex = 2
        f.cboUserProfiles.SelectedIndex = 1
        f.cboUserWatchList.SelectedIndex = 0
        f.cboCurrentZone.SelectedIndex = 0
        f.chkUserIsVisitor.Checked = False
        f.chkUserIsHost.Checked = True
        Dim dStart As New Date(2025, 1, 2, 3, 4, 5, DateTimeKind.Local)
        f.dtpUserStartDate.Value = dStart
        ' Unchecking the end date is expected to save NULL, which Rows reads as an empty field.
        f.dtpUserEndDate.Checked = False
        Save()
        ' After employee_no the expected row reads: company 2 (Globex), gender 1, profile 2, watch
        ' list -1 for the blank entry, zone 1, start date as UTC text, empty end date, not a
        ' visitor, a host, and host 4 unchanged.
        Assert.Equal({String.Join("|", sNew) & "|2|1|2|-1|1|" & dStart.ToUniversalTime().ToString("yyyy-MM-dd HH:mm:ss") & "||0|1|4"},
                     Rows("SELECT first_name, last_name, mi, email, telephone, telephone_cell, address_line_1, address_line_2, address_city, state, address_zip," &
                          " job_title, employee_no, company_id, gender, user_profile_id, watch_list_id, current_zone_id, start_date, end_date, is_visitor, is_host, host_id" &
                          " FROM users WHERE id = 3"))
    End Sub

    <Fact>
    Public Sub GroupsZonesTimezonesAndVehicleTypesAreAssignedAndRemoved()
        Open()
        ' Adds land in lists the editor keeps until Save writes them to the file.
        m_ed.SelectRecord(3)
        Pick(m_frm.lstGroupsUsers, "Staff", "Night")
        Click(m_frm.btnGroupsUsersAdd)
        Pick(m_frm.lstZones, "Lobby", "Lab")
        Pick(m_frm.lstUsersZonesTimezones, "Late")
        ' Each picked zone is paired with the one picked timezone, giving rows (1,2) and (2,2).
        Click(m_frm.btnUsersZonesAdd)
        Pick(m_frm.lstTimezones, "Day", "Late")
        Click(m_frm.btnUserTimezonesAdd)
        Pick(m_frm.lstVehicleTypes, "Van")
        Click(m_frm.btnUserVehicleTypesAdd)
        Save()
        Assert.Equal({"1|3", "2|3"}, Rows("SELECT group_id, user_id FROM groups_users ORDER BY id"))
        Assert.Equal({"1|2|3", "2|2|3"}, Rows("SELECT zone_id, timezone_id, user_id FROM users_zones ORDER BY id"))
        Assert.Equal({"1|3", "2|3"}, Rows("SELECT timezone_id, user_id FROM timezones_users ORDER BY id"))
        Assert.Equal({"2|3"}, Rows("SELECT vehicle_type_id, user_id FROM vehicle_types_users ORDER BY id"))
        ' The editor shows the saved user again, read from the file.
        Assert.Equal({"Lobby (Late)", "Lab (Late)"}, Texts(m_frm.lstUsersZonesSelected.Items))
        Pick(m_frm.lstGroupsUsersSelected, "Staff")
        Click(m_frm.btnGroupsUsersRemove)
        Pick(m_frm.lstUsersZonesSelected, "Lobby (Late)", "Lab (Late)")
        Click(m_frm.btnUsersZonesRemove)
        Pick(m_frm.lstUserTimezonesSelected, "Late")
        Click(m_frm.btnUserTimezonesRemove)
        Pick(m_frm.lstUserVehicleTypesSelected, "Van")
        Click(m_frm.btnUserVehicleTypesRemove)
        Save()
        ' Only Staff was removed, so Night (group 2) is expected to remain, and timezone Day
        ' likewise.
        Assert.Equal({"2"}, Rows("SELECT group_id FROM groups_users"))
        Assert.Empty(Rows("SELECT id FROM users_zones"))
        Assert.Equal({"1"}, Rows("SELECT timezone_id FROM timezones_users"))
        Assert.Empty(Rows("SELECT id FROM vehicle_types_users"))
        Assert.Equal({"Night", "Day"}, Texts(m_frm.lstGroupsUsersSelected.Items).Concat(Texts(m_frm.lstUserTimezonesSelected.Items)))
    End Sub

    <Fact>
    Public Sub BadgesAreListedAddedWhenFreeAndSentToTheReaders()
        ' Badge B9 with facility 1 belongs to user 4, and badge 2's type is -1.
        Sql(m_sFile, "INSERT INTO badges (id, badge_no, facility_code, user_id, badge_type_id) VALUES (1, 'B1', '1', 3, 1), (2, 'B9', '1', 4, -1);")
        Open()
        m_ed.SelectRecord(3)
        Assert.Equal({"B1|1|Prox"}, Grid(m_frm.dgvBadges))
        Assert.Equal("Badges: 1", m_frm.lblUserBadgeCount.Text)
        ' B9 with facility 1 is already held by user 4, so the add is refused and the panel stays
        ' open.
        AddBadge("B9", 1)
        ' The check finishes after an await, so the test pumps until the server reports the error.
        PumpUntil(Function() m_server.LastErrorMessage <> "")
        Assert.Equal("Badge number B9 already in use!", m_server.LastErrorMessage)
        Assert.True(m_frm.pnlNewUserBadge.Visible)
        Assert.Equal("Badges: 1", m_frm.lblUserBadgeCount.Text)
        ' Same number with facility 2 is expected to be accepted, so the refusal above went by
        ' number and facility together.
        m_frm.nudNewBadgeFacilityCode.Value = 2
        Click(m_frm.btnSaveNewBadge)
        PumpUntil(Function() Not m_frm.pnlNewUserBadge.Visible)
        Assert.Equal({"B1|1|Prox", "B9|2|"}, Grid(m_frm.dgvBadges))
        Assert.Equal("Badges: 2", m_frm.lblUserBadgeCount.Text)
        Save()
        Assert.Equal({"B1|1", "B9|2"}, Rows("SELECT badge_no, facility_code FROM badges WHERE user_id = 3 AND deleted_at IS NULL ORDER BY id"))
        ' The save is expected to tell the readers about each of the user's badges.
        Assert.Equal({"B1", "B9"}, m_server.NotifiedBadges.Select(Function(b) b.badge_no))
        ' A badge the host takes off the user is deleted with the save, and the readers are told its number.
        m_frm.DependenciesRemoved.Add(m_server.GetDataObject(ApplicationDataTypes.BADGES, 1, ""))
        Assert.True(m_ed.SaveRecord())
        Assert.Equal({"B9"}, Rows("SELECT badge_no FROM badges WHERE user_id = 3 AND deleted_at IS NULL"))
        ' The second save is expected to send B9 again and to report B1 as deleted.
        Assert.Equal({"B1", "B9", "B9"}, m_server.NotifiedBadges.Select(Function(b) b.badge_no))
        Assert.Equal({"B1"}, m_server.NotifiedDeletedBadgeNos)
    End Sub

    <Fact>
    Public Sub PhotoComesFromThePictureOrIsTheBlankFace()
        ' A small all-red image saved as PNG, so one pixel is enough to tell it from the blank
        ' face.
        Dim bmp As New Bitmap(4, 4)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.Red)
        End Using
        Dim ms As New MemoryStream()
        bmp.Save(ms, Imaging.ImageFormat.Png)
        Assert.True(m_server.UpdateOrCreateDataObject(New PictureData With {.user_id = 3, .picture = ms.ToArray()}, ""))
        Open()
        Dim blank As Bitmap = Global.XPressEntryForms.My.Resources.blank_face
        ' Before any user is selected the picture box is expected to hold the blank face, which is
        ' compared by size and one pixel.
        Assert.Equal(blank.Size, m_frm.picEmp.Image.Size)
        m_ed.SelectRecord(3)
        Assert.Equal(Color.Red.ToArgb(), CType(m_frm.picEmp.Image, Bitmap).GetPixel(1, 1).ToArgb())
        ' Adding a new user is expected to put the blank face back rather than keep user 3's
        ' photo.
        m_ed.AddNew()
        Assert.Equal(blank.Size, m_frm.picEmp.Image.Size)
        Assert.Equal(blank.GetPixel(0, 0), CType(m_frm.picEmp.Image, Bitmap).GetPixel(0, 0))
    End Sub

    <Fact>
    Public Sub UserDefinedFieldValuesAreShownAndSaved()
        Sql(m_sFile, "INSERT INTO users_udfs (id, user_id, udf_id, value) VALUES (5, 3, 1, 'M');")
        Open()
        ' With no user selected, each defined field is listed with an empty value.
        Assert.Equal({"Shirt|", "Parking|"}, Grid(m_frm.dgvUserUDFs))
        m_ed.SelectRecord(3)
        Assert.Equal({"Shirt|M", "Parking|"}, Grid(m_frm.dgvUserUDFs))
        m_frm.dgvUserUDFs.Rows(0).Cells(1).Value = "L"
        m_frm.dgvUserUDFs.Rows(1).Cells(1).Value = "P5"
        Save()
        ' The existing row 5 is expected to be updated in place, and Parking, which had no row,
        ' gets a new row 6.
        Assert.Equal({"5|1|L", "6|2|P5"}, Rows("SELECT id, udf_id, value FROM users_udfs WHERE user_id = 3 ORDER BY id"))
    End Sub

    <Fact>
    Public Sub DeletingTheSignedInLoginsOwnUserIsRefused()
        ' Signs in again with different values, for which deleting user 3 is expected to be
        ' refused as the login's own user.
        LoggedInUser.SignIn(4, 3, True, True, True)
        Open()
        m_ed.SelectRecord(3)
        Assert.False(m_ed.DeleteOrRestoreRecord())
        Assert.Equal({"User account cannot be deleted by the logged in account"}, m_messages)
        Assert.Equal({"3|"}, Rows("SELECT id, deleted_at FROM users WHERE id = 3"))
        m_ed.SelectRecord(4)
        Assert.True(m_ed.DeleteOrRestoreRecord())
        ' Deleting user 4 is expected to succeed, leaving only user 3 undeleted.
        Assert.Equal({"3"}, Rows("SELECT id FROM users WHERE deleted_at IS NULL"))
    End Sub

    <Fact>
    Public Sub HistoryAsksTheHostForTheShownUser()
        Open()
        Dim lstIDs As New List(Of Integer)
        AddHandler m_frm.ViewUserHistory, Sub(iUserID) lstIDs.Add(iUserID)
        m_ed.SelectRecord(4)
        ' The event is expected to carry the id of the user shown at the time of each click,
        ' giving 4 then 3.
        Click(m_frm.btnViewEmpHistory)
        m_ed.SelectRecord(3)
        Click(m_frm.btnViewEmpHistory)
        Assert.Equal({4, 3}, lstIDs)
    End Sub

    <Fact>
    Public Sub PrinterSettingsAreKeptAndClearedFromTheMenu()
        Open()
        ' The form keeps its printing object in a private field, so the test reads it by
        ' reflection.
        Dim bp As XPressBadge.cBadgePrinting = CType(GetType(frmUsers).GetField("bp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m_frm), XPressBadge.cBadgePrinting)
        bp.SerializedPrinterSettings = "printer=P1"
        Assert.Equal("printer=P1", m_appSettings.SerializedPrinterSettings)
        ' A new settings instance reading the value shows it was stored, not only held in memory
        ' by m_appSettings.
        Assert.Equal("printer=P1", New TestSettings().SerializedPrinterSettings)
        m_frm.ClearPrintSettingsToolStripMenuItem.PerformClick()
        Assert.Equal({"", ""}, {bp.SerializedPrinterSettings, New TestSettings().SerializedPrinterSettings})
    End Sub

    <Fact>
    Public Sub CaptionsFollowChangedSettings()
        Open()
        ' An empty caption is expected to fall back to the standard "Last Name".
        m_settings.NCFirstName = "Given"
        m_settings.NCLastName = ""
        m_settings.NCZone = "Area"
        m_frm.UpdateSettings(m_settings)
        ' With no user selected, the zone label is expected to read the zone caption followed by
        ' "Entry N/A".
        Assert.Equal({"Given", "Last Name", "Area Entry N/A"}, {m_frm.lblFirstName.Text, m_frm.lblLastName.Text, m_frm.lblUserCurrentZoneTimestamp.Text})
        m_frm.txtLastName.Text = "Ray"
        Assert.False(m_ed.SaveRecord())
        ' The validation message is expected to use the changed caption, not "First Name".
        Assert.Equal({"Given cannot be empty."}, m_messages)
        m_ed.SelectRecord(3)
        ' User 3 has no last zone here, so only the caption and ": " are expected.
        Assert.Equal({"Given", "Area: "}, {m_frm.lblFirstName.Text, m_frm.lblUserCurrentZoneTimestamp.Text})
    End Sub

    <Fact>
    Public Sub AddingWhatTheUserAlreadyHasAddsOnlyTheRest()
        ' User 3 already has group 1, zone 1 with timezone 1, timezone 1 and vehicle type 1.
        Sql(m_sFile, "INSERT INTO groups_users (group_id, user_id) VALUES (1, 3); INSERT INTO users_zones (user_id, zone_id, timezone_id) VALUES (3, 1, 1);" &
            "INSERT INTO timezones_users (user_id, timezone_id) VALUES (3, 1); INSERT INTO vehicle_types_users (user_id, vehicle_type_id) VALUES (3, 1);")
        Open()
        m_ed.SelectRecord(3)
        ' Adding with nothing picked changes nothing, so Save is expected to stay disabled.
        Click(m_frm.btnGroupsUsersAdd)
        Assert.False(m_ed.btnSave.Enabled)
        Pick(m_frm.lstGroupsUsers, "Staff", "Night")
        Click(m_frm.btnGroupsUsersAdd)
        Pick(m_frm.lstZones, "Lobby")
        Pick(m_frm.lstUsersZonesTimezones, "Late")
        ' Lobby is already held with Day, so adding it with Late is expected to add nothing.
        Click(m_frm.btnUsersZonesAdd)
        Pick(m_frm.lstZones, "Lobby", "Lab")
        Pick(m_frm.lstUsersZonesTimezones)
        ' With no timezone picked, only Lab is expected to be added, shown without a timezone and
        ' saved with timezone -1.
        Click(m_frm.btnUsersZonesAdd)
        Pick(m_frm.lstTimezones, "Day", "Late")
        Click(m_frm.btnUserTimezonesAdd)
        Pick(m_frm.lstVehicleTypes, "Car", "Van")
        Click(m_frm.btnUserVehicleTypesAdd)
        Assert.Equal({"Staff", "Night", "Lobby (Day)", "Lab", "Day", "Late", "Car", "Van"},
                     {m_frm.lstGroupsUsersSelected, m_frm.lstUsersZonesSelected, m_frm.lstUserTimezonesSelected, m_frm.lstUserVehicleTypesSelected}.SelectMany(Function(l) Texts(l.Items)))
        Save()
        Assert.Equal({"1", "2"}, Rows("SELECT group_id FROM groups_users ORDER BY id"))
        ' Expected rows: the existing Lobby with Day, then Lab with -1.
        Assert.Equal({"1|1", "2|-1"}, Rows("SELECT zone_id, timezone_id FROM users_zones ORDER BY id"))
        Assert.Equal({"1", "2"}, Rows("SELECT timezone_id FROM timezones_users ORDER BY id"))
        Assert.Equal({"1", "2"}, Rows("SELECT vehicle_type_id FROM vehicle_types_users ORDER BY id"))
    End Sub

    <Fact>
    Public Sub ANewUsersBadgeNumbersAreFreeUnlessHeldOrAlreadyAdded()
        ' D1 belongs to a deleted user and X1 is a deleted badge; the test expects both numbers to
        ' count as free, while B9 with facility 1 is held by user 4.
        Sql(m_sFile, "INSERT INTO users (id, first_name, last_name, deleted_at) VALUES (5, 'Gone', 'Away', '2024-01-01');" &
            "INSERT INTO badges (badge_no, facility_code, user_id, deleted_at) VALUES ('D1', '1', 5, NULL), ('X1', '1', 4, '2024-01-01'), ('B9', '1', 4, NULL);")
        Open()
        ' A number of one blank is refused, so the panel stays open.
        AddBadge(" ", 1)
        Assert.True(m_frm.pnlNewUserBadge.Visible)
        ' The apostrophe in "B'7" checks that such a number is saved unchanged.
        For Each badge In {"D1", "X1", "B'7"}
            AddBadge(badge, 1)
            PumpUntil(Function() Not m_frm.pnlNewUserBadge.Visible)
        Next
        ' B9 is free for facility 2 even though user 4 holds it for facility 1.
        AddBadge("B9", 2)
        PumpUntil(Function() Not m_frm.pnlNewUserBadge.Visible)
        ' D1 is already in this new user's unsaved list, so a second add is refused and the count
        ' stays at 4.
        AddBadge("D1", 1)
        PumpUntil(Function() m_server.LastErrorMessage <> "")
        Assert.Equal("Badge already added for the user!", m_server.LastErrorMessage)
        Assert.Equal("Badges: 4", m_frm.lblUserBadgeCount.Text)
        m_frm.txtFirstName.Text = "Nia"
        m_frm.txtLastName.Text = "New"
        Save()
        ' The seeded user 5 takes id 5, so the new user is expected to be id 6.
        Assert.Equal({"D1|1", "X1|1", "B'7|1", "B9|2"}, Rows("SELECT badge_no, facility_code FROM badges WHERE user_id = 6 ORDER BY id"))
        Assert.Equal({"D1", "X1", "B'7", "B9"}, m_server.NotifiedBadges.Select(Function(b) b.badge_no))
        ' The user-defined fields were left blank, and the test expects no rows to be written for
        ' them.
        Assert.Empty(Rows("SELECT id FROM users_udfs"))
    End Sub

End Class
