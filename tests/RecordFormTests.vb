Imports Ralvaria.Authentication
Imports Ralvaria.Models
Imports XPressEntry

''' <summary>
''' The record forms, each through the form as the common editor joins it, results read back
''' from the data file; then their rules and error paths.
''' </summary>
Public Class RecordFormTests

    ''' <summary>
    ''' Selects the entry whose shown text is sText, through the shared EditorKit helper.
    ''' </summary>
    Private Shared Sub Pick(ctl As ListControl, sText As String)
        EditorKit.Pick(ctl, sText)
    End Sub

    ''' <summary>
    ''' Returns the shown text of each item, in list order.
    ''' </summary>
    Private Shared Function Texts(items As IList) As String()
        Return EditorKit.Texts(items)
    End Function

    <Fact>
    Public Sub Groups_StoreNameFlagsAndReadersZonesHolidaysWithTimezones_AndDeleteThemWhenRemoved()
        ' Each test runs inside EditorKit.Run with a kit k. The records stored with k.Add come
        ' back with the ids the asserts compare against, and k.Rows reads stored rows back from
        ' the data file.
        EditorKit.Run(Sub(k)
                          Dim gate = k.Add(New ReaderData With {.name = "Gate"})
                          Dim days = k.Add(New TimezoneData With {.name = "Days"})
                          Dim yard = k.Add(New ZoneData With {.name = "Yard"})
                          Dim shed = k.Add(New ZoneData With {.name = "Shed"})
                          Dim xmas = k.Add(New HolidayData With {.name = "Xmas"})
                          ' The form is built by a factory that receives the common editor, so
                          ' k.Ed's SaveRecord, AddNew and SelectRecord act on this form.
                          Dim frm = k.Open(Function(ed) New frmGroups(k.Server, ed, Nothing))
                          frm.txtGroupName.Text = "Staff"
                          frm.chkGroupIsDefault.Checked = True
                          frm.chkGroupAllowsReaderLogin.Checked = True
                          ' A reader is assigned with the timezone picked beside it, so both picks
                          ' must be made before Add is clicked.
                          Pick(frm.lstGroupsReaders, "Gate")
                          Pick(frm.lstGroupsReadersTimezones, "Days")
                          frm.btnGroupsReadersAdd.PerformClick()
                          ' Each tab is selected before its controls are used.
                          frm.tabGroupPermissions.SelectedTab = frm.tabGroupsZones
                          Pick(frm.lstGroupsZonesNotSelected, "Yard")
                          Pick(frm.lstGroupsZonesTimezones, "Days")
                          frm.btnGroupsZonesSelectOne.PerformClick()
                          frm.tabGroupPermissions.SelectedTab = frm.tabGroupsHolidays
                          Pick(frm.lstGroupsHolidaysNotSelected, "Xmas")
                          ' The holiday is added with no timezone picked, which is stored as -1.
                          frm.btnGroupsHolidaysSelectOne.PerformClick()
                          ' One save writes the group and all three of its link rows.
                          Assert.True(k.Ed.SaveRecord())
                          Dim g As GroupData = k.Rows(Of GroupData)().Single()
                          Assert.Equal(("Staff", True, True), (g.name, g.is_default, g.allows_reader_login))
                          Dim gr As GroupReaderData = k.Rows(Of GroupReaderData)().Single()
                          ' Each link row stores the new group's id, the chosen item's id and the
                          ' timezone's id.
                          Assert.Equal({g.id, gate.id, days.id}, {gr.group_id, gr.reader_id, gr.timezone_id})
                          Dim gz As GroupZoneData = k.Rows(Of GroupZoneData)().Single()
                          Assert.Equal({g.id, yard.id, days.id}, {gz.group_id, gz.zone_id, gz.timezone_id})
                          Dim gh As GroupHolidayData = k.Rows(Of GroupHolidayData)().Single()
                          Assert.Equal({g.id, xmas.id, -1}, {gh.group_id, gh.holiday_id, gh.timezone_id})
                          ' Loaded again after the save: assigned as stored, Yard no longer offered.
                          Assert.Equal({"Gate (Days)"}, Texts(frm.lstGroupsReadersSelected.Items))
                          ' Assigned readers read "name (timezone)", and a zone already assigned
                          ' is no longer offered, leaving only Shed.
                          Assert.Equal({"Shed"}, Texts(frm.lstGroupsZonesNotSelected.Items))
                          Pick(frm.lstGroupsHolidaysSelected, "Xmas")
                          ' The holiday, the reader and every zone are removed, so the group is
                          ' left with no links before the next save.
                          frm.btnGroupsHolidaysRemoveOne.PerformClick()
                          frm.tabGroupPermissions.SelectedTab = frm.tabGroupsReaders
                          Pick(frm.lstGroupsReadersSelected, "Gate (Days)")
                          frm.btngroupsreadersRemove.PerformClick()
                          frm.tabGroupPermissions.SelectedTab = frm.tabGroupsZones
                          ' Select All adds Shed under its bare name, while Yard keeps its
                          ' "(Days)" suffix from the save.
                          frm.btnGroupsZonesSelectAll.PerformClick()
                          Assert.Equal({"Shed", "Yard (Days)"}, Texts(frm.lstGroupsZonesSelected.Items))
                          frm.btnGroupsZonesDeselectAll.PerformClick()
                          ' Both offered again under their ids (the list is sorted by the text shown).
                          Assert.Equal({shed.id, yard.id}, frm.lstGroupsZonesNotSelected.Items.Cast(Of Ralvaria.Forms.ListItemWithID).Select(Function(z) z.ID))
                          ' Saving with every link removed deletes the stored link rows of all
                          ' three kinds.
                          Assert.True(k.Ed.SaveRecord())
                          Assert.Empty(k.Rows(Of GroupReaderData)())
                          Assert.Empty(k.Rows(Of GroupZoneData)())
                          Assert.Empty(k.Rows(Of GroupHolidayData)())
                      End Sub)
    End Sub

    <Fact>
    Public Sub Groups_AZoneRemovedAndAssignedAgainKeepsItsId_AndRemovingOneOfTwoNewReadersRemovesThatOne()
        EditorKit.Run(Sub(k)
                          Dim gate = k.Add(New ReaderData With {.name = "Gate"})
                          k.Add(New ReaderData With {.name = "Dock"})
                          Dim yard = k.Add(New ZoneData With {.name = "Yard"})
                          Dim frm = k.Open(Function(ed) New frmGroups(k.Server, ed, Nothing))
                          frm.txtGroupName.Text = "Night"
                          frm.tabGroupPermissions.SelectedTab = frm.tabGroupsZones
                          Pick(frm.lstGroupsZonesNotSelected, "Yard")
                          ' Yard is assigned, removed and assigned again before any save. Exactly
                          ' one zone row with Yard's id must come out, neither a duplicate nor
                          ' none.
                          frm.btnGroupsZonesSelectOne.PerformClick()
                          Pick(frm.lstGroupsZonesSelected, "Yard")
                          frm.btnGroupsZonesDeselectOne.PerformClick()
                          Pick(frm.lstGroupsZonesNotSelected, "Yard")
                          frm.btnGroupsZonesSelectOne.PerformClick()
                          frm.tabGroupPermissions.SelectedTab = frm.tabGroupsReaders
                          ' Two new readers are added and the second one is removed, so the stored
                          ' row must be Gate's. That shows the removal matched Dock, not simply
                          ' the first new entry.
                          Pick(frm.lstGroupsReaders, "Gate")
                          frm.btnGroupsReadersAdd.PerformClick()
                          Pick(frm.lstGroupsReaders, "Dock")
                          frm.btnGroupsReadersAdd.PerformClick()
                          Pick(frm.lstGroupsReadersSelected, "Dock")
                          frm.btngroupsreadersRemove.PerformClick()
                          Assert.True(k.Ed.SaveRecord())
                          ' The stored zone row keeps Yard's own id through the remove and re-add.
                          Assert.Equal({yard.id}, k.Rows(Of GroupZoneData)().Select(Function(z) z.zone_id))
                          Assert.Equal({gate.id}, k.Rows(Of GroupReaderData)().Select(Function(r) r.reader_id))
                      End Sub)
    End Sub

    <Fact>
    Public Sub Groups_ARemovedZoneIsOfferedUnderItsOwnName_AndAssignedAgainWithoutATimezoneIsShownAndStoredSo()
        EditorKit.Run(Sub(k)
                          k.Add(New ZoneData With {.name = "Lobby"})
                          k.Add(New TimezoneData With {.name = "Night Shift"})
                          Dim frm = k.Open(Function(ed) New frmGroups(k.Server, ed, Nothing))
                          frm.txtGroupName.Text = "Guards"
                          frm.tabGroupPermissions.SelectedTab = frm.tabGroupsZones
                          Pick(frm.lstGroupsZonesNotSelected, "Lobby")
                          Pick(frm.lstGroupsZonesTimezones, "Night Shift")
                          ' Saved with a timezone, the zone reads "Lobby (Night Shift)" in the
                          ' selected list.
                          frm.btnGroupsZonesSelectOne.PerformClick()
                          Assert.True(k.Ed.SaveRecord())
                          Pick(frm.lstGroupsZonesSelected, "Lobby (Night Shift)")
                          frm.btnGroupsZonesDeselectOne.PerformClick()
                          ' Once removed, it is offered under its bare name, without the timezone
                          ' suffix it carried.
                          Assert.Equal({"Lobby"}, Texts(frm.lstGroupsZonesNotSelected.Items))
                          ' Select All assigns it with no timezone, so it is stored with -1 and
                          ' shown bare.
                          frm.btnGroupsZonesSelectAll.PerformClick()
                          Assert.True(k.Ed.SaveRecord())
                          Assert.Equal({-1}, k.Rows(Of GroupZoneData)().Select(Function(z) z.timezone_id))
                          Assert.Equal({"Lobby"}, Texts(frm.lstGroupsZonesSelected.Items))
                          frm.btnGroupsZonesDeselectAll.PerformClick()
                          ' Removing it again offers it under the same bare name.
                          Assert.Equal({"Lobby"}, Texts(frm.lstGroupsZonesNotSelected.Items))
                      End Sub)
    End Sub

    <Fact>
    Public Sub Groups_AnEntryWhoseTimezoneWasDeletedLoadsUnderItsOwnName()
        EditorKit.Run(Sub(k)
                          Dim gate = k.Add(New ReaderData With {.name = "Gate"})
                          Dim days = k.Add(New TimezoneData With {.name = "Days"})
                          Dim g = k.Add(New GroupData With {.name = "Staff"})
                          k.Add(New GroupReaderData With {.group_id = g.id, .reader_id = gate.id, .timezone_id = days.id})
                          ' The timezone is deleted while a link row still points at it.
                          Assert.True(k.Server.DeleteDataObject(days, ""))
                          Dim frm = k.Open(Function(ed) New frmGroups(k.Server, ed, Nothing))
                          Assert.True(k.Ed.SelectRecord(g.id))
                          ' The group still loads, and the reader is shown without a timezone
                          ' suffix.
                          Assert.Equal({"Gate"}, Texts(frm.lstGroupsReadersSelected.Items))
                      End Sub)
    End Sub

    <Fact>
    Public Sub Zones_AZoneSavedInTheOpenWindowIsOfferedAsParent_AndNamedInTheDoorsGrid()
        EditorKit.Run(Sub(k)
                          Dim frm = k.Open(Function(ed) New frmZones(k.Server, ed, Nothing))
                          frm.txtZoneName.Text = "Site"
                          ' The first zone is saved from this open window.
                          Assert.True(k.Ed.SaveRecord())
                          Dim site As ZoneData = k.Rows(Of ZoneData)().Single()
                          ' AddNew starts a fresh record in the same window. Site is already
                          ' offered as a parent without reopening.
                          k.Ed.AddNew()
                          frm.txtZoneName.Text = "Yard"
                          Pick(frm.cboParentZone, "Site")
                          Assert.True(k.Ed.SaveRecord())
                          ' The name filter picks Yard out of the two stored zones.
                          Dim yard As ZoneData = k.Rows(Of ZoneData)(" name = 'Yard' ").Single()
                          Assert.Equal(site.id, yard.parent_zone_id)
                          ' The door is stored after both zones exist. SelectRecord loads Site
                          ' again, and the doors grid shows the door name followed by both zone
                          ' names.
                          k.Add(New DoorData With {.name = "Gate", .zone_1_id = site.id, .zone_2_id = yard.id})
                          Assert.True(k.Ed.SelectRecord(site.id))
                          Assert.Equal({"Gate", "Site", "Yard"}, frm.dgvZoneDoors.Rows(0).Cells.Cast(Of DataGridViewCell).Take(3).Select(Function(c) Convert.ToString(c.Value)))
                      End Sub)
    End Sub

    <Fact>
    Public Sub Zones_StoreFieldsAndParent_NotTheirOwnParent_AndListTheDoorsThatUseThem()
        EditorKit.Run(Sub(k)
                          Dim site = k.Add(New ZoneData With {.name = "Site"})
                          k.Add(New ZoneData With {.name = "Yard"})
                          Dim gate = k.Add(New ReaderData With {.name = "Gate"})
                          k.Add(New DoorData With {.name = "Main", .zone_1_id = site.id, .external_entry_reader_id = gate.id})
                          Dim frm = k.Open(Function(ed) New frmZones(k.Server, ed, Nothing))
                          frm.txtZoneName.Text = "Lobby"
                          frm.txtZoneDescription.Text = "ground floor"
                          Pick(frm.cboParentZone, "Site")
                          ' Every flag is ticked, including the max-occupancy box that enables the
                          ' number beside it.
                          For Each chk In {frm.chkZoneIsOutside, frm.chkZoneIsMusterPoint, frm.chkZoneIsHazardArea, frm.chkZoneIsGlobal, frm.chkMaxOccupancy}
                              chk.Checked = True
                          Next
                          ' This number is stored only while its box is ticked.
                          frm.nudMaxOccupancy.Value = 50
                          Assert.True(k.Ed.SaveRecord())
                          Dim z As ZoneData = k.Rows(Of ZoneData)(" name = 'Lobby' ").Single()
                          ' Checks the description, the parent id and every flag in one tuple.
                          Assert.Equal(("ground floor", site.id, True, True, True, True, 50), (z.description, z.parent_zone_id, z.zone_outside, z.is_muster_point, z.is_hazard_area, z.is_global, z.max_occupancy))
                          ' After the save, the parent combo still shows Site.
                          Assert.Equal("Site", frm.cboParentZone.Text)
                          ' Unticking the box disables the number, and the next save stores 0 even
                          ' though the box still shows 50.
                          frm.chkMaxOccupancy.Checked = False
                          Assert.False(frm.nudMaxOccupancy.Enabled)
                          Assert.True(k.Ed.SaveRecord())
                          Assert.Equal(0, k.Rows(Of ZoneData)(" name = 'Lobby' ").Single().max_occupancy)
                          ' When Site itself is shown, it is not offered as its own parent, while
                          ' Yard still is.
                          Assert.True(k.Ed.SelectRecord(site.id))
                          Assert.DoesNotContain("Site", Texts(frm.cboParentZone.Items))
                          Assert.Contains("Yard", Texts(frm.cboParentZone.Items))
                          Dim rows = frm.dgvZoneDoors.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList()
                          ' The only door using Site lists its name, zone 1, zone 2, entry reader
                          ' and exit reader; the empty cells are the fields the door left unset.
                          Assert.Equal({"Main", "Site", "", "Gate", ""}, rows.Single().Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value)))
                          k.Ed.AddNew()
                          ' AddNew empties the grid, leaving only its new-row placeholder.
                          Assert.Empty(frm.dgvZoneDoors.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow))
                      End Sub)
    End Sub

    <Fact>
    Public Sub Doors_StoreNameZonesPrinterReadersGpsExternalDataAndANewTagAsTheirBadge()
        EditorKit.Run(Sub(k)
                          ' These three settings make the printer, GPS and second external-data
                          ' controls visible; the next test opens with them off and finds them
                          ' hidden.
                          k.Settings.BPrintVisitorBadgesOnCheckin = True
                          k.Settings.BShowDoorGPSCoordinates = True
                          k.Settings.BShowDoorExternalData2 = True
                          Dim inside = k.Add(New ZoneData With {.name = "Inside"})
                          Dim outside = k.Add(New ZoneData With {.name = "Outside"})
                          Dim entry = k.Add(New ReaderData With {.name = "Entry", .external_id = "e1"})
                          Dim leave = k.Add(New ReaderData With {.name = "Exit", .external_id = "e2"})
                          ' Handheld has no external_id, so the external reader lists offer only
                          ' Entry and Exit.
                          k.Add(New ReaderData With {.name = "Handheld"})
                          Dim printer = k.Add(New BadgePrinterData With {.name = "Desk"})
                          Dim frm = k.Open(Function(ed) New frmDoors(k.Server, ed, Nothing))
                          Assert.True(frm.cboDoorBadgePrinter.Visible AndAlso frm.txtDoorGPSCoordinates.Visible AndAlso frm.txtExternalData2.Visible)
                          Assert.Equal({"Entry", "Exit"}, Texts(frm.cboDoorExternalEntryReader.Items))
                          frm.txtDoorName.Text = "Front"
                          ' On save, a new badge is stored with this number, and its id becomes
                          ' the door's badge_id.
                          frm.txtDoorTagNo.Text = "T-100"
                          Pick(frm.cboZone1, "Inside")
                          Pick(frm.cboZone2, "Outside")
                          Pick(frm.cboDoorBadgePrinter, "Desk")
                          Pick(frm.cboDoorExternalEntryReader, "Entry")
                          Pick(frm.cboDoorExternalExitReader, "Exit")
                          frm.txtDoorGPSCoordinates.Text = "32.7,-117.1"
                          frm.nudDoorGPSRadius.Value = 30
                          frm.txtExternalData2.Text = "ext"
                          Assert.True(k.Ed.SaveRecord())
                          Dim d As DoorData = k.Rows(Of DoorData)().Single()
                          Dim badge As BadgeData = k.Rows(Of BadgeData)().Single()
                          Assert.Equal(("T-100", d.badge_id), (badge.badge_no, badge.id))
                          Assert.Equal(("Front", inside.id, outside.id, printer.id, entry.id, leave.id, "32.7,-117.1", 30, "ext"),
                                       (d.name, d.zone_1_id, d.zone_2_id, d.printer_id, d.external_entry_reader_id, d.external_exit_reader_id, d.gps_location, d.gps_radius, d.external_data_2))
                          ' The tag box still shows the number after the save reloads the record.
                          Assert.Equal("T-100", frm.txtDoorTagNo.Text)
                          ' Clearing the entry reader stores -1 and leaves the exit reader and
                          ' badge untouched. Saving again with the same tag adds no second badge.
                          frm.btnClearExternalEntry.PerformClick()
                          Assert.True(k.Ed.SaveRecord())
                          d = k.Rows(Of DoorData)().Single()
                          Assert.Equal((-1, leave.id, badge.id), (d.external_entry_reader_id, d.external_exit_reader_id, d.badge_id))
                          Assert.Single(k.Rows(Of BadgeData)())
                      End Sub)
    End Sub

    <Fact>
    Public Sub Doors_ATagUsedAsAUsersBadgeIsRefused_AFreeBadgeIsAdopted_AndTheNextDoorGetsNoEarlierBadge()
        EditorKit.Run(Sub(k)
                          k.Add(New ZoneData With {.name = "Inside"})
                          ' This badge belongs to user 7, while F-1 has no user.
                          k.Add(New BadgeData With {.badge_no = "U-1", .user_id = 7})
                          Dim free = k.Add(New BadgeData With {.badge_no = "F-1"})
                          Dim frm = k.Open(Function(ed) New frmDoors(k.Server, ed, Nothing))
                          Assert.False(frm.cboDoorBadgePrinter.Visible OrElse frm.txtDoorGPSCoordinates.Visible OrElse frm.txtExternalData2.Visible)
                          ' Fills name, tag and both zones so that only the tag differs between
                          ' the saves below.
                          Dim fill = Sub(sName As String, sTag As String)
                                         frm.txtDoorName.Text = sName
                                         frm.txtDoorTagNo.Text = sTag
                                         Pick(frm.cboZone1, "Inside")
                                         Pick(frm.cboZone2, "Inside")
                                     End Sub
                          ' The tag is matched to badges without regard to case, so "u-1" hits the
                          ' user's "U-1". The save is refused and nothing is stored.
                          fill("A", "u-1")
                          k.SaveRefused("This door tag number is already in use as a badge.")
                          Assert.Empty(k.Rows(Of DoorData)())
                          ' F-1 has no user, so the door adopts that badge instead of making a new
                          ' one.
                          frm.txtDoorTagNo.Text = "F-1"
                          Assert.True(k.Ed.SaveRecord())
                          k.Ed.AddNew()
                          ' A tag that no badge has yet creates a new badge.
                          fill("B", "N-1")
                          Assert.True(k.Ed.SaveRecord())
                          k.Ed.AddNew()
                          ' An empty tag stores badge_id -1 and creates no badge.
                          fill("C", "")
                          Assert.True(k.Ed.SaveRecord())
                          ' Three badges in all, and only N-1 is new.
                          Dim badgeIDs = k.Rows(Of BadgeData)().ToDictionary(Function(b) b.badge_no, Function(b) b.id)
                          Assert.Equal({"U-1", "F-1", "N-1"}, badgeIDs.Keys)
                          ' Door C gets -1, not the badge of a door saved before it.
                          Assert.Equal({free.id, badgeIDs("N-1"), -1}, k.Rows(Of DoorData)().Select(Function(d) d.badge_id))
                      End Sub)
    End Sub

    <Fact>
    Public Sub Roles_StoreNameDefaultPermissionsAndClientSettings()
        EditorKit.Run(Sub(k)
                          Dim kiosk = k.Add(New ClientSettingsData With {.name = "Kiosk"})
                          Dim frm = k.Open(Function(ed) New frmRoles(k.Server, ed, Nothing))
                          ' Only stored client settings are offered.
                          Assert.Equal({"Kiosk"}, Texts(frm.cboRoleClientSettings.Items))
                          frm.txtRoleName.Text = "Guard"
                          frm.chkRoleCanViewRecords.Checked = True
                          frm.chkIsDefault.Checked = True
                          Pick(frm.cboRoleClientSettings, "Kiosk")
                          Assert.True(k.Ed.SaveRecord())
                          Dim r As RoleData = k.Rows(Of RoleData)().Single()
                          ' Default and view are ticked. Ticking view also ticks and locks
                          ' enter/exit (see the cascade test), so can_enter_exit_users is stored
                          ' True, while admin, edit, print and badge status stay False.
                          Assert.Equal(("Guard", True, False, False, True, True, False, False, kiosk.id),
                                       (r.name, r.is_default, r.is_admin, r.can_edit_records, r.can_view_records, r.can_enter_exit_users, r.can_print_badges, r.can_set_badge_status, r.client_settings_id))
                      End Sub)
    End Sub

    <Fact>
    Public Sub Roles_PermissionsCascadeDownAndUnlockOneLevelWhenUnticked()
        EditorKit.Run(Sub(k)
                          Dim frm = k.Open(Function(ed) New frmRoles(k.Server, ed, Nothing))
                          ' Shows each box as x or -, with # when it is locked, in the order
                          ' listed in the key below.
                          Dim state = Function() String.Join(" ", {frm.chkIsDefault, frm.chkRoleIsAdmin, frm.chkRoleCanAddEditRecords, frm.chkRoleCanViewRecords,
                                                                  frm.chkRoleCanSetBadgeStatus, frm.chkRoleCanPrint, frm.chkRoleCanEnterExitUsers}.
                                                                  Select(Function(c) If(c.Checked, "x", "-") & If(c.Enabled, "", "#")))
                          ' x ticked, - unticked, # locked: default, admin, add/edit, view, badge status, print, enter/exit
                          frm.chkIsDefault.Checked = True
                          ' Ticking admin ticks and locks every permission below it and unticks
                          ' default.
                          frm.chkRoleIsAdmin.Checked = True
                          Assert.Equal("- x x# x# x# x# x#", state())
                          ' Unticking admin unlocks only add/edit; the lower permissions stay
                          ' ticked and locked.
                          frm.chkRoleIsAdmin.Checked = False
                          Assert.Equal("- - x x# x# x# x#", state())
                          ' Unticking add/edit unlocks view, badge status and print, but
                          ' enter/exit stays locked under view.
                          frm.chkRoleCanAddEditRecords.Checked = False
                          Assert.Equal("- - - x x x x#", state())
                          ' Unticking view unlocks enter/exit. No untick ever clears the boxes
                          ' below it.
                          frm.chkRoleCanViewRecords.Checked = False
                          Assert.Equal("- - - - x x x", state())
                      End Sub)
    End Sub

    <Fact>
    Public Sub Roles_AdminRole1CannotBeDeleted_AndANonAdminLoginMayNotMakeAnAdminRole()
        EditorKit.Run(Sub(k)
                          ' Added first into a fresh file, this role takes id 1, which
                          ' SelectRecord(1) relies on.
                          k.Add(New RoleData With {.name = "Administrators", .is_admin = True})
                          Dim clerk = k.Add(New RoleData With {.name = "Clerk"})
                          Dim frm = k.Open(Function(ed) New frmRoles(k.Server, ed, Nothing))
                          Assert.True(k.Ed.SelectRecord(1))
                          ' Delete is disabled for role 1, while Clerk can be deleted.
                          Assert.False(k.Ed.btnDelete_Restore.Enabled)
                          Assert.True(k.Ed.SelectRecord(clerk.id))
                          Assert.True(k.Ed.btnDelete_Restore.Enabled)
                          ' Saves the current login so Finally can restore it, keeping the admin
                          ' login for the rest of the kit's run.
                          Dim login = (LoggedInUser.LoginID(), LoggedInUser.UserID(), LoggedInUser.IsAdmin(), LoggedInUser.CanEdit(), LoggedInUser.GetAllowUpdateBadge())
                          LoggedInUser.SignIn(2, 2, False, True, True)
                          Try
                              Assert.True(k.Ed.SelectRecord(1))
                              k.Ed.AddNew()
                              frm.txtRoleName.Text = "Supers"
                              frm.chkRoleIsAdmin.Checked = True
                              k.SaveRefused("Only an admin can create an admin role.")
                              ' After the refusal the admin box is unticked, and still only the
                              ' two seeded roles are stored.
                              Assert.False(frm.chkRoleIsAdmin.Checked)
                              Assert.Equal(2, k.Rows(Of RoleData)().Count)
                          Finally
                              LoggedInUser.SignIn(login.Item1, login.Item2, login.Item3, login.Item4, login.Item5)
                          End Try
                      End Sub)
    End Sub

    <Fact>
    Public Sub CtrlWheelZoomsRolesAndUserProfilesByTwoPointsInTheSameTypeface()
        EditorKit.Run(Sub(k)
                          ZoomsWithCtrlWheel(k.Open(Function(ed) New frmRoles(k.Server, ed, Nothing)))
                          ZoomsWithCtrlWheel(k.Open(Function(ed) New frmUserProfiles(k.Server, ed, Nothing)))
                      End Sub)
    End Sub

    Private Shared Sub ZoomsWithCtrlWheel(frm As frmBase)
        ' Raises the wheel handler directly with a delta, where 120 is one notch up.
        Dim wheel = Sub(iDelta As Integer) Raise(frm, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, iDelta))
        frm.Font = New Font("DejaVu Serif", 8.25F)
        ' Without Ctrl, the wheel leaves the font size alone.
        wheel(120)
        Assert.Equal(8.25F, frm.Font.Size)
        ' Mono's X11 keyboard state: Ctrl held down.
        Dim kb As Object = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing)
        ' The table is indexed by key code. Writing the ControlKey entry makes the form see Ctrl
        ' held while the wheel events are raised.
        Dim keyState As Byte() = kb.GetType().GetField("key_state_table", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(kb)
        keyState(Keys.ControlKey) = &H80
        Try
            ' One notch up adds two points, from 8.25 to 10.25, in the same family. The first
            ' notch down returns to 8.25, and the second leaves it there.
            wheel(120)
            Assert.Equal(("DejaVu Serif", 10.25F), (frm.Font.FontFamily.Name, frm.Font.Size))
            wheel(-120)
            wheel(-120)
            Assert.Equal(("DejaVu Serif", 8.25F), (frm.Font.FontFamily.Name, frm.Font.Size))
        Finally
            ' Cleared in Finally so that no later test sees Ctrl held.
            keyState(Keys.ControlKey) = 0
        End Try
    End Sub

    <Fact>
    Public Sub Holidays_StoreNameDescriptionDatesAndRepeat_AStartAfterTheEndIsRefused()
        EditorKit.Run(Sub(k)
                          Dim frm = k.Open(Function(ed) New frmHolidays(k.Server, ed, Nothing))
                          frm.txtHldName.Text = "Summer"
                          frm.txtHldDesc.Text = "closed"
                          frm.dtHldStartDate.Value = #7/1/2026#
                          frm.dtHldEndDate.Value = #7/3/2026#
                          frm.chkHldRepeat.Checked = True
                          Assert.True(k.Ed.SaveRecord())
                          Dim h As HolidayData = k.Rows(Of HolidayData)().Single()
                          Assert.Equal(("Summer", "closed", #7/1/2026#, #7/3/2026#, True), (h.name, h.description, h.start_date, h.end_date, h.repeat_yearly))
                          ' A start after the end is refused, and the stored start stays as first
                          ' saved.
                          frm.dtHldStartDate.Value = #7/4/2026#
                          k.SaveRefused("Start date cannot be greater than End date.")
                          Assert.Equal(#7/1/2026#, k.Rows(Of HolidayData)().Single().start_date)
                      End Sub)
    End Sub

    <Fact>
    Public Sub PreRegistrations_StoreVisitorNamesEmailAndAHostAsSponsor()
        EditorKit.Run(Sub(k)
                          Dim ann = k.Add(New UserData With {.first_name = "Ann", .last_name = "Lee", .is_host = True})
                          k.Add(New UserData With {.first_name = "Bob", .last_name = "Roe"})
                          Dim frm = k.Open(Function(ed) New frmPreRegistration(k.Server, ed, Nothing))
                          ' Only users marked as hosts are offered as sponsors.
                          Assert.Equal({"Ann Lee"}, Texts(frm.cboPreSponsor.Items))
                          ' Surrounding spaces are trimmed before storing.
                          frm.txtPreFirst.Text = " Val "
                          frm.txtPreLast.Text = "Vee"
                          frm.txtPreEmail.Text = "val@example.com"
                          Pick(frm.cboPreSponsor, "Ann Lee")
                          frm.dtpPreArrivalDate.Value = #3/4/2027#
                          frm.nudPreDays.Value = 3
                          Assert.True(k.Ed.SaveRecord())
                          Dim p As PreRegistrationData = k.Rows(Of PreRegistrationData)().Single()
                          Assert.Equal(("Val", "Vee", "val@example.com", ann.id, #3/4/2027#, 3), (p.visitor_first_name, p.visitor_last_name, p.visitor_email, p.sponsor_id, p.arrival_date, p.days))
                          Assert.Equal("Ann Lee", frm.cboPreSponsor.Text)
                          ' AddNew resets days to 0, and selecting the record loads its arrival
                          ' date and days back.
                          k.Ed.AddNew()
                          Assert.Equal(0D, frm.nudPreDays.Value)
                          Assert.True(k.Ed.SelectRecord(p.id))
                          Assert.Equal((#3/4/2027#, 3D), (frm.dtpPreArrivalDate.Value, frm.nudPreDays.Value))
                          ' The list's filter finds it by its sponsor's name.
                          k.Ed.txtFilter.Text = "ann l"
                          Assert.Equal(1, k.Ed.lstRecords.Items.Count)
                          k.Ed.txtFilter.Text = "bob"
                          Assert.Equal(0, k.Ed.lstRecords.Items.Count)
                      End Sub)
    End Sub

    <Fact>
    Public Sub UserProfiles_StoreNameDefaultHandheldFlagsAndBadgeLayout_AddNewClearsThemAll()
        EditorKit.Run(Sub(k)
                          Dim card = k.Add(New BadgeLayoutData With {.name = "Card"})
                          Dim frm = k.Open(Function(ed) New frmUserProfiles(k.Server, ed, Nothing))
                          Assert.Equal({"Card"}, Texts(frm.cboBadgeLayout.Items))
                          ' The trailing space is trimmed when stored.
                          frm.txtUserProfileName.Text = "Staff "
                          frm.chkIsDefault.Checked = True
                          frm.chkProfileCanLogin.Checked = True
                          frm.chkProfileHandheldAdmin.Checked = True
                          Pick(frm.cboBadgeLayout, "Card")
                          Assert.True(k.Ed.SaveRecord())
                          Dim p As UserProfileData = k.Rows(Of UserProfileData)().Single()
                          Assert.Equal(("Staff", True, True, True, card.id), (p.name, p.is_default, p.can_login_handheld, p.is_handheld_admin, p.badge_layout_id))
                          k.Ed.AddNew()
                          ' AddNew clears the name, all three flags and the badge layout shown.
                          Assert.Equal(("", False, False, False, ""), (frm.txtUserProfileName.Text, frm.chkIsDefault.Checked, frm.chkProfileCanLogin.Checked, frm.chkProfileHandheldAdmin.Checked, frm.cboBadgeLayout.Text))
                      End Sub)
    End Sub

    <Fact>
    Public Sub ADuplicateLookupThatFailsRefusesTheName()
        EditorKit.Run(Sub(k)
                          Dim frm = k.Open(Function(ed) New frmVehicleTypes(k.Server, ed, Nothing))
                          frm.txtName.Text = "Van"
                          ' With the table renamed, the duplicate-name lookup fails, and
                          ' VerifyGoodData returns False with the database error text in sErr.
                          Sql(k.DataFile, "ALTER TABLE vehicle_types RENAME TO vehicle_types_gone")
                          Dim sErr As String = ""
                          Assert.False(frm.VerifyGoodData(sErr))
                          Assert.Contains("no such table", sErr)
                      End Sub)
    End Sub

    ''' <summary>Opens the named form with one stored record named "Dup"; returns its name box.</summary>
    Private Shared Function OpenWithDup(k As EditorKit, sForm As String) As TextBox
        ' Each case stores a record named "Dup" before opening, so the form's duplicate check has
        ' a match. For pre-registrations the last name is the field checked. Any form name not
        ' listed opens vehicle types.
        Select Case sForm
            Case "Groups"
                k.Add(New GroupData With {.name = "Dup"})
                Return k.Open(Function(ed) New frmGroups(k.Server, ed, Nothing)).txtGroupName
            Case "Zones"
                k.Add(New ZoneData With {.name = "Dup"})
                Return k.Open(Function(ed) New frmZones(k.Server, ed, Nothing)).txtZoneName
            Case "Holidays"
                k.Add(New HolidayData With {.name = "Dup"})
                Return k.Open(Function(ed) New frmHolidays(k.Server, ed, Nothing)).txtHldName
            Case "Pre-registrations"
                k.Add(New PreRegistrationData With {.visitor_last_name = "Dup"})
                Return k.Open(Function(ed) New frmPreRegistration(k.Server, ed, Nothing)).txtPreLast
            Case "User profiles"
                k.Add(New UserProfileData With {.name = "Dup"})
                Return k.Open(Function(ed) New frmUserProfiles(k.Server, ed, Nothing)).txtUserProfileName
            Case Else
                k.Add(New VehicleTypeData With {.name = "Dup"})
                Return k.Open(Function(ed) New frmVehicleTypes(k.Server, ed, Nothing)).txtName
        End Select
    End Function

    ''' <summary>
    ''' Messages are compared exactly, including the trailing space on the duplicate messages. "Dup
    ''' " with a trailing space still counts as the user-profile duplicate, and a double quote is
    ''' refused for holidays and vehicle types.
    ''' </summary>
    <Theory>
    <InlineData("Groups", "", "Name cannot be empty.")>
    <InlineData("Groups", "256 x", "Group name is too long.")>
    <InlineData("Groups", "Dup", "Group with same name already exists. ")>
    <InlineData("Zones", "", "Zone name can not be empty.")>
    <InlineData("Zones", "Dup", "Zone with same name already exists. ")>
    <InlineData("Holidays", "", "Holidays name can not be empty.")>
    <InlineData("Holidays", "A""b", "Holidays name contains invalid characters.")>
    <InlineData("Pre-registrations", "", "Last Name cannot be empty.")>
    <InlineData("User profiles", "Dup ", "UserProfile with same name already exists. ")>
    <InlineData("Vehicle types", "A""b", "Name contains invalid characters.")>
    <InlineData("Vehicle types", "Dup", "VehicleType with same name already exists. ")>
    Public Sub NamesRefusedShowTheFormsMessageAndStoreNothing(sForm As String, sName As String, sMessage As String)
        EditorKit.Run(Sub(k)
                          Dim txt As TextBox = OpenWithDup(k, sForm)
                          ' 256 characters is over the group name limit.
                          txt.Text = If(sName = "256 x", New String("x"c, 256), sName)
                          k.SaveRefused(sMessage)
                          Dim sErr As String = ""
                          ' The form's data type picks which stored records are counted. Only the
                          ' seeded Dup exists, so Single shows the refused save wrote nothing.
                          Dim t As ApplicationDataTypes = DirectCast(txt.FindForm(), frmBase).GetApplicationDataType()
                          Assert.Single(k.Server.FindDataObjects(t, "", -1, -1, "", sErr, ""))
                      End Sub)
    End Sub

End Class
