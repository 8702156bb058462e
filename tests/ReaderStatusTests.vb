Imports Ralvaria.Authentication
Imports Ralvaria.Models
Imports XPressEntry

''' <summary>The reader status window, opened as the example opens it, on readers a test puts into its own data file.</summary>
Public Class ReaderStatusTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets a fresh data file holding only
    ''' the rows inserted by the constructor.
    ''' </summary>
    Private ReadOnly m_sFile As String = NewDataFile()
    Private ReadOnly m_server As New XPressEntryServer(m_sFile)
    ''' <summary>
    ''' Tests set options on these settings before calling Open, because each form is built from
    ''' them.
    ''' </summary>
    Private ReadOnly m_settings As New cSettingsVariables()
    ''' <summary>
    ''' Holds the window opened last so Dispose can close it.
    ''' </summary>
    Private m_frm As frmReaderStatus

    ''' <summary>Alpha is connected; Bravo last synced 30 hours ago, Charlie 2 hours ago; Nameless has no GUID, Gone is deleted.</summary>
    Public Sub New()
        ' The third argument is the admin flag, so the window opens for an admin login. The menu
        ' test later signs in without it.
        LoggedInUser.SignIn(1, 1, True, True, True)
        ' Alpha's sync time is fixed, while Bravo's and Charlie's are relative to now, so their
        ' colours come out the same whenever the test runs. Alpha has two location rows and the
        ' later one is expected in the list. Bravo's battery of -1 is expected to show as empty.
        Sql(m_sFile, "INSERT INTO doors (id, name) VALUES (1, 'Front'), (2, 'Back');" &
            "INSERT INTO readers (id, name, guid, door_id, notify_offline, connected, deleted_at) VALUES (1, 'Alpha', 'g1', 1, 1, 1, NULL)," &
            " (2, 'Bravo', 'g2', 2, 0, 0, NULL), (3, 'Charlie', 'g3', 1, 0, 0, NULL), (4, 'Nameless', '', 1, 0, 1, NULL), (5, 'Gone', 'g5', 1, 0, 1, '2024-01-01');" &
            "INSERT INTO reader_statuses VALUES (1, '2024-03-05 14:30:00', '10.0.0.1', '/app/version=3.8.1', 57)," &
            " (2, datetime('now', '-30 hours'), '10.0.0.2', 'app?version=3.7.28&os=9', -1), (3, datetime('now', '-2 hours'), '10.0.0.3', '/app/version=3.7.30', 5);" &
            "INSERT INTO reader_locations (reader_id, gps_location) VALUES (1, '40.7,-74.0'), (1, '40.8,-74.1')")
    End Sub

    Private Function Open(Optional bGPS As Boolean = False) As frmReaderStatus
        ' Set before the window is built, since windows built with each value get different
        ' context menus.
        m_settings.BShowDoorGPSCoordinates = bGPS
        m_frm = New frmReaderStatus(m_server, m_settings)
        ' The server's change events are wired by hand. Without this, saves made through the
        ' server would not reach the list in PushedUpdatesChangeTheRightRow.
        AddHandler m_server.ReaderChanged, AddressOf m_frm.ReaderChanged
        AddHandler m_server.DoorChanged, AddressOf m_frm.DoorChanged
        m_frm.Show()
        ' Lets the pending window messages run so the list is filled before the test reads it.
        Application.DoEvents()
        Return m_frm
    End Function

    Private Function Row(sName As String) As ListViewItem
        ' Finds a row by its first-column text. Single fails the test if the name is missing or
        ' listed twice.
        Return m_frm.lstReaderStatuses.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = sName)
    End Function

    Private Function Texts(sName As String) As String()
        ' The sub-items include the first column, so index 0 is the name and index 8 is the GPS
        ' location.
        Return Row(sName).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray()
    End Function

    Private Function Names() As String()
        Return m_frm.lstReaderStatuses.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
    End Function

    Private Sub SelectOnly(ParamArray sNames As String())
        For Each lvi As ListViewItem In m_frm.lstReaderStatuses.Items
            ' Selects exactly the named rows and clears every other row; called with no names, it
            ' leaves nothing selected.
            lvi.Selected = sNames.Contains(lvi.Text)
        Next
    End Sub

    Private Function OpenMenu() As Boolean
        ' A menu the window refuses never becomes visible, so the returned flag tells whether it
        ' was offered. The menu is closed again so the next call starts from a closed menu.
        m_frm.cmdReaderStatus.Show(m_frm.lstReaderStatuses, New Point(5, 5))
        Application.DoEvents()
        Dim bShown As Boolean = m_frm.cmdReaderStatus.Visible
        m_frm.cmdReaderStatus.Close()
        Return bShown
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only a window still open is closed, because some tests close their own window first.
        If m_frm IsNot Nothing AndAlso Not m_frm.IsDisposed Then m_frm.Close()
    End Sub

    <Fact>
    Public Sub ListsTheHandheldsWithTheirStateAndStatus()
        Dim frm = Open(True)
        ' Nameless is left out for its empty GUID and Gone for its deleted_at, so only three
        ' readers are listed.
        Assert.Equal({"Alpha", "Bravo", "Charlie"}, Names())
        ' The stored time is treated as UTC and shown in local time in a fixed year-first pattern,
        ' so the expected text is built the same way.
        Dim sSeen As String = Date.SpecifyKind(#3/5/2024 2:30:00 PM#, DateTimeKind.Utc).ToLocalTime().ToString("yyyy-MM-dd HH:mm:ss")
        ' Columns in order: name, last seen, IP, version taken from the sync URL, door, GUID,
        ' offline-alarm state, battery with a percent sign, and latest GPS location.
        Assert.Equal({"Alpha", sSeen, "10.0.0.1", "3.8.1", "Front", "g1", "Enabled", "57%", "40.8,-74.1"}, Texts("Alpha"))
        Assert.Equal({"3.7.28", "Back", "g2", "Disabled", "", ""}, Texts("Bravo").Skip(3))
        ' Alpha is connected and shows LimeGreen. Bravo is not connected and last synced 30 hours
        ' ago, so it shows Goldenrod. Charlie is not connected but synced 2 hours ago, so it shows
        ' Yellow.
        Assert.Equal(Color.LimeGreen, Row("Alpha").BackColor)
        Assert.Equal(Color.Goldenrod, Row("Bravo").BackColor)
        Assert.Equal(Color.Yellow, Row("Charlie").BackColor)
        Assert.Equal("Service Connected", frm.tsLblServiceStatus.Text)
        ' In a day-first culture the same time is shown.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Refreshing under a day-first culture proves the last-seen text does not follow the
        ' thread's culture. Finally restores the culture so later tests run under the original
        ' one.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            frm.btnRefresh.PerformClick()
            Assert.Equal(sSeen, Texts("Alpha")(1))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub RefreshReadsTheReadersAgain()
        Dim frm = Open()
        ' The changes are written straight to the file, so no server event reaches the window
        ' until Refresh is pressed.
        Sql(m_sFile, "UPDATE readers SET connected = 1 WHERE id = 2; UPDATE reader_statuses SET battery_level = 80 WHERE reader_id = 1;" &
            "INSERT INTO readers (id, name, guid, door_id) VALUES (6, 'Delta', 'g6', 2)")
        ' Still Goldenrod, because the direct SQL raised no event.
        Assert.Equal(Color.Goldenrod, Row("Bravo").BackColor)
        frm.btnRefresh.PerformClick()
        Assert.Equal({"Alpha", "Bravo", "Charlie", "Delta"}, Names())
        Assert.Equal(Color.LimeGreen, Row("Bravo").BackColor)
        Assert.Equal("80%", Texts("Alpha")(7))
        ' Delta has no status row, so its last-seen column reads "Unknown".
        Assert.Equal("Unknown", Texts("Delta")(1))
    End Sub

    <Fact>
    Public Sub SortsByAClickedColumnWithDatesAsDates()
        ' The month-first display format without seconds makes the last-seen text order
        ' differently as text than as dates, so this test shows the column sorts by date.
        m_settings.TimestampDisplayFormatLong = "M/d/yyyy HH:mm"
        Sql(m_sFile, "UPDATE reader_statuses SET last_synced_at = '2023-09-01 10:00:00' WHERE reader_id = 1;" &
            "UPDATE reader_statuses SET last_synced_at = '2023-10-01 10:00:00' WHERE reader_id = 2;" &
            "UPDATE reader_statuses SET last_synced_at = '2023-11-15 10:00:00' WHERE reader_id = 3")
        Dim frm = Open()
        ' The first click on column 1 sorts ascending by last seen, putting the earliest sync,
        ' Alpha, first.
        Raise(frm.lstReaderStatuses, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal({"Alpha", "Bravo", "Charlie"}, Names())
        ' A second click on the same column reverses the order.
        Raise(frm.lstReaderStatuses, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal({"Charlie", "Bravo", "Alpha"}, Names())
        ' A new column starts ascending: version 3.7.28, then 3.7.30, then 3.8.1.
        Raise(frm.lstReaderStatuses, "OnColumnClick", New ColumnClickEventArgs(3))
        Assert.Equal({"Bravo", "Charlie", "Alpha"}, Names())
    End Sub

    <Fact>
    Public Sub WithGpsOffItsColumnSorts_AndRefreshListsEveryReader()
        Dim frm = Open()
        ' With GPS off, the GPS column can still be clicked. Names are compared in sorted order
        ' because the list's own order is not what this checks.
        Raise(frm.lstReaderStatuses, "OnColumnClick", New ColumnClickEventArgs(frm.cGPSLocation.Index))
        frm.btnRefresh.PerformClick()
        Assert.Equal({"Alpha", "Bravo", "Charlie"}, Names().OrderBy(Function(s) s))
        ' The GPS text stays empty even though Alpha has stored locations.
        Assert.Equal("", Texts("Alpha")(8))
    End Sub

    <Fact>
    Public Sub EnablesOrDisablesOfflineAlarmsForTheSelectedReaders()
        Dim frm = Open()
        ' Alpha has alarms enabled and Bravo has them disabled, so this mixed selection offers
        ' both items.
        SelectOnly("Alpha", "Bravo")
        Assert.True(OpenMenu())
        Assert.True(frm.DisableOfflineAlarmsToolStripMenuItem.Available AndAlso frm.EnableOfflineAlarmsToolStripMenuItem.Available)
        ' Neither selected reader has alarms on, so only Enable is offered.
        SelectOnly("Bravo", "Charlie")
        Assert.True(OpenMenu())
        Assert.False(frm.DisableOfflineAlarmsToolStripMenuItem.Available)
        frm.EnableOfflineAlarmsToolStripMenuItem.PerformClick()
        ' Each selected reader gets notify_offline 1, and Alpha already had 1, so the sum over the
        ' first three readers is 3.
        Assert.Equal(3L, Sql(m_sFile, "SELECT SUM(notify_offline) FROM readers WHERE id <= 3"))
        ' The row's alarm text changes without a Refresh.
        Assert.Equal("Enabled", Texts("Charlie")(6))
        SelectOnly("Alpha")
        Assert.True(OpenMenu())
        ' With only an enabled reader selected, Enable is hidden.
        Assert.False(frm.EnableOfflineAlarmsToolStripMenuItem.Available)
        frm.DisableOfflineAlarmsToolStripMenuItem.PerformClick()
        Assert.Equal(0L, Sql(m_sFile, "SELECT notify_offline FROM readers WHERE id = 1"))
        Assert.Equal("Disabled", Texts("Alpha")(6))
        ' No menu without a selection, nor for a login that is not an admin.
        SelectOnly()
        Assert.False(OpenMenu())
        SelectOnly("Alpha")
        ' Signing in with the admin flag false withholds the menu even though a row is selected.
        LoggedInUser.SignIn(2, 2, False, True, True)
        Assert.False(OpenMenu())
    End Sub

    ''' <summary>The address itself is opened by Process.Start with no seam before it, so it is not clicked here.</summary>
    <Fact>
    Public Sub OffersTheLocationOfTheReadersWhenGpsIsShown()
        Dim frm = Open(True)
        ' With GPS shown, the list carries its own menu holding only "View Location" instead of
        ' the status menu.
        Dim menu As ContextMenuStrip = frm.lstReaderStatuses.ContextMenuStrip
        Assert.NotSame(frm.cmdReaderStatus, menu)
        Assert.Equal({"View Location"}, menu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        Assert.Equal("40.8,-74.1", Texts("Alpha")(8))
        ' Charlie has no location rows.
        Assert.Equal("", Texts("Charlie")(8))
        frm.Close()
        ' Rebuilt with GPS off, the list uses the status menu itself.
        Assert.Same(Open(False).cmdReaderStatus, m_frm.lstReaderStatuses.ContextMenuStrip)
    End Sub

    <Fact>
    Public Sub PushedUpdatesChangeTheRightRow()
        Dim frm = Open(True)
        ' The readers come back in list order (Alpha, Bravo, Charlie), so each push below names a
        ' known row.
        Dim lst As List(Of ReaderData) = m_server.GetAllHandhelds("")
        frm.ReaderStreamDisconnected(lst(0))
        frm.ReaderStreamConnected(lst(1))
        ' Only the two pushed rows change: Alpha turns Yellow on disconnect and Bravo turns
        ' LimeGreen on connect, while Charlie stays Yellow.
        Assert.Equal({Color.Yellow, Color.LimeGreen, Color.Yellow}, frm.lstReaderStatuses.Items.Cast(Of ListViewItem)().Select(Function(i) i.BackColor))
        ' The pushed status carries no sync time, so last seen reads "Unknown". The IP, battery
        ' and the version taken from the URL are replaced.
        frm.ReaderStatusChanged(New List(Of ReaderStatusData) From {New ReaderStatusData With {.id = 3, .last_ip_address = "10.0.0.9", .last_sync_version = "/app/version=4.0.1", .battery_level = 12}})
        Assert.Equal({"Charlie", "Unknown", "10.0.0.9", "4.0.1", "Front", "g3", "Disabled", "12%", ""}, Texts("Charlie"))
        ' A reader or a door saved elsewhere reaches the window through the server's events.
        lst(2).name = "Charlie 2"
        ' Saving through the server raises ReaderChanged, which Open wired to the window, so the
        ' rename shows without a Refresh.
        Assert.True(m_server.UpdateOrCreateDataObject(lst(2), ""))
        Assert.Equal({"Alpha", "Bravo", "Charlie 2"}, Names())
        ' The door rename reaches every row on door 1, which is Alpha and Charlie, and leaves
        ' Bravo on "Back".
        Assert.True(m_server.UpdateOrCreateDataObject(New DoorData With {.id = 1, .name = "Main"}, ""))
        Assert.Equal({"Main", "Back", "Main"}, frm.lstReaderStatuses.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(4).Text))
        ' A new reader's setup arrives once it is connected.
        Sql(m_sFile, "INSERT INTO readers (id, name, guid, door_id, connected) VALUES (7, 'Echo', 'g7', 2, 1)")
        frm.ReaderSetupReceived(New ReaderData With {.id = 7, .name = "Echo", .guid = "g7", .door_id = 2})
        Assert.Equal(Color.LimeGreen, Row("Echo").BackColor)
        Sql(m_sFile, "INSERT INTO reader_locations (reader_id, gps_location) VALUES (2, '51.5,-0.1')")
        frm.ReaderLocationUpdated(New ReaderLocationData With {.reader_id = 2, .gps_location = "51.5,-0.1"})
        Assert.Equal("51.5,-0.1", Texts("Bravo")(8))
        ' A lost service shows the given text on a red label.
        frm.UpdateServiceStatus(False, "Service lost")
        Assert.Equal("Service lost", frm.tsLblServiceStatus.Text)
        Assert.Equal(Color.Red, frm.tsLblServiceStatus.BackColor)
    End Sub

    <Fact>
    Public Sub ClosingRaisesTheClosedEvent()
        Dim iClosed As Integer = 0
        Dim frm = Open()
        ' Counts the event so the check below sees it raised exactly once for one Close.
        AddHandler frm.frmReaderStatusClosed, Sub() iClosed += 1
        frm.Close()
        Assert.Equal(1, iClosed)
    End Sub

End Class
