Imports Microsoft.Data.Sqlite
Imports Ralvaria.Authentication
Imports Ralvaria.Models
Imports XPressEntry

''' <summary>The server stand-in's rules, each on a data file of its own.</summary>
Public Class ServerStandInTests
    Implements IDisposable

    Private ReadOnly m_sFile As String = NewDataFile()
    Private ReadOnly m_server As New XPressEntryServer(m_sFile)
    Private m_sErr As String = ""

    Private Function Find(t As ApplicationDataTypes, sWhere As String, Optional sOrderBy As String = "") As List(Of BaseData)
        Return m_server.FindDataObjects(t, sWhere, -1, -1, sOrderBy, m_sErr, "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        SqliteConnection.ClearAllPools()
        File.Delete(m_sFile)
    End Sub

    <Fact>
    Public Sub RowsPutInByHandMapByNameWithNullsDatesAndBooleans()
        Sql(m_sFile, "INSERT INTO holidays (id, name, description, start_date, end_date, repeat_yearly) VALUES (3, 'New Year', NULL, '2024-12-31', '2025-01-01 12:30:00', 1);" &
            "INSERT INTO badges (id, badge_no, user_id, activation_date, pin_exempt) VALUES (5, 'B5', NULL, NULL, 0);" &
            "INSERT INTO readers (id, name, guid, notify_offline, connected) VALUES (8, 'R8', 'g8', 1, 1), (9, 'R9', 'g9', 0, 0);" &
            "INSERT INTO reader_statuses (reader_id, last_synced_at, battery_level) VALUES (8, '2024-05-06 07:08:09', 55);" &
            "INSERT INTO users (id, first_name, host_id) VALUES (1, 'Hal', -1), (2, 'Vic', 1); INSERT INTO badges (badge_no, user_id) VALUES ('B6', 2);" &
            "INSERT INTO user_last_zones (user_id, current_zone) VALUES (2, 'Lobby'); INSERT INTO users_zones (user_id, zone_id, deleted_at) VALUES (2, 4, '2024-01-01');")
        Dim h As HolidayData = DirectCast(Find(ApplicationDataTypes.HOLIDAYS, " deleted_at IS NULL ").Single(), HolidayData)
        Assert.Equal({3, 2024, 12, 31}, {h.id, h.start_date.Year, h.start_date.Month, h.start_date.Day})
        Assert.Equal(New Date(2025, 1, 1, 12, 30, 0), h.end_date)
        Assert.True(h.repeat_yearly)
        Assert.Null(h.description)
        Dim b As BadgeData = DirectCast(m_server.GetDataObject(ApplicationDataTypes.BADGES, 5, ""), BadgeData)
        Assert.Equal({"B5", "-1", "False"}, {b.badge_no, CStr(b.user_id), CStr(b.pin_exempt)})
        Assert.Null(b.activation_date)
        Assert.Null(m_server.GetDataObject(ApplicationDataTypes.BADGES, 9, ""))
        Dim deps As List(Of BaseData) = m_server.GetDataObject(ApplicationDataTypes.USERS, 2, "").lstDependencies.Select(Function(d) d.data).ToList()
        Assert.Equal({"BadgeData", "HostData", "UserLastZoneData"}, deps.Select(Function(d) d.GetType().Name))
        Assert.Equal({"B6", "Hal", "Lobby"}, {CType(deps(0), BadgeData).badge_no, CType(deps(1), HostData).first_name, CType(deps(2), UserLastZoneData).current_zone})
        Dim readers As List(Of ReaderData) = m_server.GetAllHandhelds(m_sErr)
        Assert.Equal({"R8", "R9"}, readers.Select(Function(r) r.name))
        Assert.Equal(55, readers(0).reader_status.battery_level)
        Assert.Equal(New Date(2024, 5, 6, 7, 8, 9), readers(0).reader_status.last_synced_at.Value)
        Assert.Equal("R8", m_server.GetConnectedReaderStreams().Single().name)
        readers(1).notify_offline = True
        Assert.True(m_server.UpdateOrCreateDataObject(readers(1), m_sErr))
        Assert.True(m_server.GetAllHandhelds(m_sErr)(1).notify_offline)
    End Sub

    <Fact>
    Public Sub ARecordSavedWithDependenciesReadsBackWithThemAndRemovedOnesGo()
        Dim g As New GroupData With {.name = "Staff", .allows_reader_login = True}
        Dim deps As New List(Of BaseData) From {New GroupReaderData With {.reader_id = 4}, Nothing,
                                                New GroupZoneData With {.zone_id = 2, .timezone_id = 3}, New GroupHolidayData With {.holiday_id = 7}}
        Assert.True(m_server.SaveDataObject(g, deps, Nothing, m_sErr), m_sErr)
        Dim back As GroupData = DirectCast(m_server.GetDataObject(ApplicationDataTypes.GROUPS, g.id, ""), GroupData)
        Assert.True(back.allows_reader_login)
        Assert.Equal({"GroupReaderData", "GroupZoneData", "GroupHolidayData"}, back.lstDependencies.Select(Function(d) d.data.GetType().Name))
        Assert.All(back.lstDependencies, Sub(d) Assert.Equal(g.id, CType(d.data, Object).group_id))
        Dim zone As GroupZoneData = DirectCast(back.lstDependencies(1).data, GroupZoneData)
        Assert.Equal(3, zone.timezone_id)
        Assert.True(m_server.SaveDataObject(back, New List(Of BaseData), New List(Of BaseData) From {zone, Nothing}, m_sErr), m_sErr)
        Assert.Equal(2, m_server.GetDataObject(ApplicationDataTypes.GROUPS, g.id, "").lstDependencies.Count)
        Assert.Empty(Find(ApplicationDataTypes.GroupZones, ""))
        ' A dependency the record points at: the door's new badge.
        Dim door As New DoorData With {.name = "Gate"}
        Dim changed As DoorData = Nothing
        AddHandler m_server.DoorChanged, Sub(d) changed = d
        Assert.True(m_server.SaveDataObject(door, New List(Of BaseData) From {New BadgeData With {.badge_no = "T1"}}, Nothing, m_sErr), m_sErr)
        Dim badge As BadgeData = DirectCast(Find(ApplicationDataTypes.BADGES, "badge_no = 'T1'").Single(), BadgeData)
        Assert.Equal(badge.id, DirectCast(m_server.GetDataObject(ApplicationDataTypes.DOORS, door.id, ""), DoorData).badge_id)
        Assert.Same(door, changed)
    End Sub

    <Fact>
    Public Sub SqlServerSpellingsAreRewrittenAndALeadingWhereKept()
        Sql(m_sFile, "INSERT INTO groups (name, is_default) VALUES ('A', 1), ('B', 0);" &
            "INSERT INTO users (id, first_name, last_name) VALUES (1, 'Ann', 'Lee');" &
            "INSERT INTO badges (badge_no, facility_code, user_id) VALUES ('9', NULL, 1), ('9', '12', 1);")
        Assert.Equal("A", Find(ApplicationDataTypes.GROUP, " WHERE deleted_at IS NULL AND is_default = 1").Cast(Of GroupData).Single().name)
        Assert.Equal(2, Find(ApplicationDataTypes.GROUP, "   ").Count)
        Dim sWhere As String = " deleted_at is null and badge_no = '9' and ISNULL(facility_code,'-1') = '-1' and id <> -1 and exists (select id from users where id = badges.user_id and deleted_at IS NULL)"
        Assert.Single(Find(ApplicationDataTypes.BADGES, sWhere, " badge_no ASC"))
        Assert.Single(m_server.FindDataObjects(ApplicationDataTypes.USERS, " deleted_at IS NULL AND (first_name + ' ' + last_name) LIKE @f", New Dictionary(Of String, Object) From {{"@f", "%ann l%"}}, "", m_sErr))
        Assert.Null(Find(ApplicationDataTypes.USERS, "no_such_column = 1"))
        Assert.Contains("no_such_column", m_sErr)
    End Sub

    <Fact>
    Public Sub SoftDeleteLeavesTheListAndRestoreBringsItBack()
        Dim z As New ZoneData With {.name = "Lobby"}
        Assert.True(m_server.UpdateOrCreateDataObject(z, m_sErr))
        Assert.True(m_server.DeleteDataObject(z, m_sErr))
        Assert.Empty(Find(ApplicationDataTypes.ZONES, " deleted_at IS NULL "))
        Assert.NotNull(m_server.GetDataObject(ApplicationDataTypes.ZONES, z.id, "").deleted_at)
        Assert.True(m_server.RestoreDataObject(z, m_sErr))
        Assert.Equal("Lobby", Find(ApplicationDataTypes.ZONES, " deleted_at IS NULL ").Cast(Of ZoneData).Single().name)
    End Sub

    <Fact>
    Public Sub AlarmsCountAndAcknowledgeForTheSignedInLogin()
        LoggedInUser.SignIn(7, 1, True, True, True)
        Sql(m_sFile, "INSERT INTO alarms (id, timestamp, source, source_type, description, acknowledged_by) VALUES " &
            "(1, '2024-01-01 10:00:00', 'Gate', 4, 'Panic at gate', ':3:'), (2, '2024-01-02 10:00:00', 'Door', 6, 'Low battery', NULL)," &
            "(3, '2024-01-03 10:00:00', 'Door', 0, 'Unknown tag', ':7:');")
        Assert.Equal(2, m_server.GetAlarmsCount(False, "", m_sErr))
        Assert.Equal(1, m_server.GetAlarmsCount(True, "", m_sErr))
        Dim tbl As DataTable = m_server.GetAlarms("[source_type] = 4 OR [Description] LIKE '%battery%'", 10, 0).Tables("Table")
        Assert.Equal({2, 1}, tbl.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("id"))))
        Assert.Equal({"Battery", "Panic"}, tbl.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Type"))))
        Assert.Equal(New Date(2024, 1, 2, 10, 0, 0), tbl.Rows(0)("Timestamp"))
        Assert.Equal(1, m_server.GetAlarmsCount(False, "Convert(VARCHAR(19), Timestamp, 120) >= '2024-01-02 00:00:00' AND (acknowledged_by IS NULL OR acknowledged_by NOT LIKE '%:7:%')", m_sErr))
        Dim updated As List(Of AlarmActivityData) = Nothing
        AddHandler m_server.AlarmsUpdated, Sub(lst) updated = lst
        Assert.True(m_server.UpdateAlarms(True, New List(Of Integer) From {1}))
        Assert.Equal(":3:7:", updated.Single().acknowledged_by)
        Assert.True(m_server.UpdateAlarms(True))
        Assert.Equal({2}, updated.Select(Function(a) a.id))
        Assert.Equal(0, m_server.GetAlarmsCount(False, "", m_sErr))
        Assert.Equal(3, m_server.GetAlarmsCount(True, "", m_sErr))
    End Sub

End Class
