Imports System.Reflection
Imports Microsoft.Data.Sqlite
Imports Ralvaria.Authentication
Imports XPressEntry

''' <summary>The alarms window, opened as the example opens it, on alarms a test puts into its own data file.</summary>
Public Class AlarmsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test object gets its own data file path, and xUnit builds a new object for every test,
    ''' so no test sees another's alarms; the server below works on the same file that the Sql
    ''' helper edits directly.
    ''' </summary>
    Private ReadOnly m_sFile As String = NewDataFile()
    Private ReadOnly m_server As New XPressEntryServer(m_sFile)
    ''' <summary>
    ''' The host form is passed to the window as its host and later as the sender of the resize
    ''' handler; it is disposed with the test.
    ''' </summary>
    Private ReadOnly m_host As New Form()
    ''' <summary>
    ''' Set only by Open, so Cells, Search and Dispose depend on Open having run first.
    ''' </summary>
    Private m_frm As frmAlarms

    Public Sub New()
        ' Signs in before any window exists; the acknowledgement tests expect this login's
        ' acknowledgements to be stored as the token ":1:".
        LoggedInUser.SignIn(1, 1, True, True, True)
    End Sub

    ''' <summary>Puts n alarms into the file, alarm i at 2023-07-01 00:00 UTC plus i minutes, and opens the window.</summary>
    Private Function Open(n As Integer, ParamArray updates As String()) As frmAlarms
        ' The recursive CTE yields i = 1 to n, and alarm i gets 2023-07-01 00:00:00 plus i
        ' minutes, source "Door i", source_type i % 7 and description "Alarm i"; for example, n =
        ' 3 gives 00:01 to 00:03 with types 1 to 3. The guard is needed because the CTE's first
        ' row is always i = 1, so n = 0 would still insert one alarm.
        If n > 0 Then Sql(m_sFile, "WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < " & n & ") " &
                           "INSERT INTO alarms (timestamp, source, source_type, description) " &
                           "SELECT strftime('%Y-%m-%d %H:%M:%S', '2023-07-01', '+' || i || ' minutes'), 'Door ' || i, i % 7, 'Alarm ' || i FROM n")
        ' The updates run after the inserts, and they address alarm i by id i.
        For Each s In updates
            Sql(m_sFile, s)
        Next
        m_frm = New frmAlarms(m_server, New cSettingsVariables(), m_host)
        ' Both handlers are attached before the first poll, so this poll and any later
        ' CheckForNewAlarms or UpdateAlarms call in a test reach the window.
        AddHandler m_server.AlarmsReceived, AddressOf m_frm.AlarmEventHandler
        AddHandler m_server.AlarmsUpdated, AddressOf m_frm.AlarmsUpdated
        m_server.CheckForNewAlarms()
        m_frm.Show()
        ' Lets pending window messages run, so the grid is laid out and filled before the test
        ' asserts.
        Application.DoEvents()
        Return m_frm
    End Function

    Private Function Cells(sColumn As String) As List(Of String)
        ' FormattedValue gives the text as shown, so the Type column yields names such as "Muster"
        ' rather than numbers. Only the rows of the current page are read, in display order.
        Return m_frm.adgvAlarms.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(sColumn).FormattedValue)).ToList()
    End Function

    Private Sub Search(sText As String, sColumn As String)
        ' Toolbar item 1 is the column combo and item 2 is the search text box; the combo's
        ' entries include "(All Columns)".
        Dim cbo = DirectCast(m_frm.AdvancedDataGridViewSearchToolBar1.Items(1), ToolStripComboBox)
        cbo.SelectedItem = sColumn
        m_frm.AdvancedDataGridViewSearchToolBar1.Items(2).Text = sText
        m_frm.AdvancedDataGridViewSearchToolBar1.DoSearch()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The window is closed only if Open ran and the window is still open; the host form is
        ' always disposed.
        If m_frm IsNot Nothing AndAlso Not m_frm.IsDisposed Then m_frm.Close()
        m_host.Dispose()
    End Sub

    <Fact>
    Public Sub PagesThroughTheAlarmsWithAPageSizeFromTheGridHeight()
        Dim frm = Open(60)
        ' The page size is whatever the first page shows for the window's height, and the range
        ' check keeps the arithmetic below meaningful.
        Dim iSize As Integer = frm.adgvAlarms.Rows.Count
        Assert.InRange(iSize, 5, 40)
        ' For example, a page size of 25 gives Ceiling(60 / 25) = 3 pages, the last holding 60 - 2
        ' * 25 = 10 rows.
        Dim iLast As Integer = CInt(Math.Ceiling(60 / iSize))
        Assert.Equal("of " & iLast, frm.BindingNavigatorCountItem.Text)
        ' Alarms are listed newest first, so alarm 60 opens page 1.
        Assert.Equal("Alarm 60", Cells("Description")(0))
        Assert.False(frm.BindingNavigatorMovePreviousItem.Enabled)
        frm.BindingNavigatorMoveNextItem.PerformClick()
        Assert.Equal("2", frm.BindingNavigatorPositionItem.Text)
        ' Page 2 starts one page further down; with a page size of 20 that is "Alarm 40".
        Assert.Equal("Alarm " & (60 - iSize), Cells("Description")(0))
        frm.BindingNavigatorMoveLastItem.PerformClick()
        Assert.Equal(iLast.ToString(), frm.BindingNavigatorPositionItem.Text)
        Assert.Equal(60 - (iLast - 1) * iSize, frm.adgvAlarms.Rows.Count)
        Assert.Equal("Alarm 1", Cells("Description").Last())
        Assert.False(frm.BindingNavigatorMoveNextItem.Enabled)
        frm.BindingNavigatorMovePreviousItem.PerformClick()
        Assert.Equal((iLast - 1).ToString(), frm.BindingNavigatorPositionItem.Text)
        frm.BindingNavigatorMoveFirstItem.PerformClick()
        Assert.Equal("Alarm 60", Cells("Description")(0))
        ' A typed page number, taken on Enter.
        frm.BindingNavigatorPositionItem.Text = "2"
        ' Calls the protected OnKeyPress with a carriage return, as pressing Enter would, so the
        ' typed "2" is taken as the page.
        Raise(frm.BindingNavigatorPositionItem, "OnKeyPress", New KeyPressEventArgs(ControlChars.Cr))
        Assert.Equal("Alarm " & (60 - iSize), Cells("Description")(0))
        ' A taller window holds a bigger page.
        frm.BindingNavigatorMoveFirstItem.PerformClick()
        frm.Height += 300
        ' The resize handler is called directly after growing the window by 300 pixels, so that
        ' the page size is recalculated.
        frm.CalculatePageSizeOnResize(m_host, EventArgs.Empty)
        Assert.True(frm.adgvAlarms.Rows.Count > iSize)
    End Sub

    <Fact>
    Public Sub SearchesOneColumnOrAllColumnsWithTypesByName()
        ' Alarms 3 and 9 get the source "Lobby", and alarm 2 gets a description containing
        ' "Panic".
        Dim frm = Open(14, "UPDATE alarms SET source = 'Lobby' WHERE id IN (3, 9)", "UPDATE alarms SET description = 'Panic button test' WHERE id = 2")
        Search("lobby", "Source")
        ' The search ignores case, and the results come newest first.
        Assert.Equal({"Alarm 9", "Alarm 3"}, Cells("Description"))
        ' All columns: the Type name is matched as its source_type, the other text columns by their text.
        Search("Panic", "(All Columns)")
        ' Alarms 4 and 11 have source_type 4 (4 % 7 and 11 % 7), whose name is Panic, and alarm 2
        ' matches by its description text.
        Assert.Equal({"Alarm 11", "Alarm 4", "Panic button test"}, Cells("Description"))
        Search("Muster", "Type")
        ' Of the 14 alarms, only alarms 1 and 8 have source_type 1, Muster; alarms 3 and 10, named
        ' "Muster Cancelled", are not returned.
        Assert.Equal({"Muster", "Muster"}, Cells("Type"))
        ' Text that names no type finds nothing in the Type column but still searches the others.
        Search("Door 1", "(All Columns)")
        ' "Door 1" is contained in the sources Door 1 and Door 10 to 14, which makes 6 rows.
        Assert.Equal(6, frm.adgvAlarms.Rows.Count)
    End Sub

    <Fact>
    Public Sub FiltersByTheGridFilterWithTimestampsTurnedToUtc()
        Dim sTZ As String = Environment.GetEnvironmentVariable("TZ")
        ' New York local time differs from UTC. ClearCachedData makes TimeZoneInfo read TZ again,
        ' and the Finally block restores both the variable and the cache.
        Environment.SetEnvironmentVariable("TZ", "America/New_York")
        TimeZoneInfo.ClearCachedData()
        Try
            Dim frm = Open(5)
            ' Alarm 3 is at 00:03 UTC, 8:03 PM the day before in New York.
            Assert.Equal("2023-06-30 20:03:00", CDate(frm.adgvAlarms.Rows(2).Cells("Timestamp").Value).ToString("yyyy-MM-dd HH:mm:ss"))
            ' The filter matches the timestamp in its local text form, so the converted value is
            ' what the filter sees.
            frm.adgvAlarms.FilterString = "(Convert([Timestamp], 'System.String') LIKE '%6/30/2023 8:03:00 PM%')"
            Assert.Equal({"Alarm 3"}, Cells("Description"))
            ' From 8:02 PM local onward are alarms 2 to 5; of these, only alarms 2 and 4 have the
            ' listed sources.
            frm.adgvAlarms.FilterString = "([Timestamp] >= '6/30/2023 8:02:00 PM') AND ([Source] IN ('Door 2', 'Door 4'))"
            Assert.Equal({"Alarm 4", "Alarm 2"}, Cells("Description"))
            ' Type names in the filter pick source_type 1 (Muster) and 2 (Data Manager), which are
            ' alarms 1 and 2.
            frm.adgvAlarms.FilterString = "([Type] IN ('Muster', 'Data Manager'))"
            Assert.Equal({"Alarm 2", "Alarm 1"}, Cells("Description"))
        Finally
            Environment.SetEnvironmentVariable("TZ", sTZ)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    <Fact>
    Public Sub ShowsUnacknowledgedOnlyOrAll()
        ' acknowledged_by holds ids between colons. Alarm 3's ":2:11:" lacks the token ":1:", so
        ' only alarm 2 counts as acknowledged by this login and is hidden.
        Dim frm = Open(4, "UPDATE alarms SET acknowledged_by = ':1:' WHERE id = 2", "UPDATE alarms SET acknowledged_by = ':2:11:' WHERE id = 3")
        Assert.Equal({"Alarm 4", "Alarm 3", "Alarm 1"}, Cells("Description"))
        Assert.Equal("Show All", frm.tsbShowUnack.Text)
        frm.tsbShowUnack.PerformClick()
        Assert.Equal({"Alarm 4", "Alarm 3", "Alarm 2", "Alarm 1"}, Cells("Description"))
        Assert.Equal({False, False, True, False}, frm.adgvAlarms.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CBool(r.Cells("Acknowledged").Value)))
        Assert.Equal("Show Unacknowledged", frm.tsbShowUnack.Text)
        ' With every alarm acknowledged, the unacknowledged view is empty.
        Sql(m_sFile, "UPDATE alarms SET acknowledged_by = ':1:'")
        frm.tsbShowUnack.PerformClick()
        Assert.Equal(0, frm.adgvAlarms.Rows.Count)
        Assert.Equal("of 1", frm.BindingNavigatorCountItem.Text)
    End Sub

    <Fact>
    Public Sub AcknowledgesTheSelectedRowsOrOneRowByItsCell()
        ' Alarm 4 is acknowledged only by another login, so this login can still acknowledge it.
        ' Rows 0 and 2 are alarms 4 and 2.
        Dim frm = Open(4, "UPDATE alarms SET acknowledged_by = ':2:' WHERE id = 4")
        Assert.True(frm.tsbAcknowledgeAll.Enabled)
        frm.adgvAlarms.ClearSelection()
        frm.adgvAlarms.Rows(0).Selected = True
        frm.adgvAlarms.Rows(2).Selected = True
        Raise(frm.adgvAlarms, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 20, 40, 0))
        ' The row menu is a private field, so it is read by reflection.
        Dim menu = DirectCast(GetType(frmAlarms).GetField("m_rowMenuStrip", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), ContextMenuStrip)
        Assert.True(menu.Visible)
        Assert.Equal("Acknowledge Selected (2)", menu.Items(0).Text)
        menu.Items(0).PerformClick()
        ' The menu is closed so that its Visible state at the end reflects only the second right
        ' click.
        menu.Close()
        ' Acknowledging appends this login's id to any ids already stored; an unacknowledged alarm
        ' holds an empty string.
        Assert.Equal(":2:1:", Sql(m_sFile, "SELECT acknowledged_by FROM alarms WHERE id = 4"))
        Assert.Equal(":1:", Sql(m_sFile, "SELECT acknowledged_by FROM alarms WHERE id = 2"))
        Assert.Equal(2L, Sql(m_sFile, "SELECT COUNT(*) FROM alarms WHERE acknowledged_by = ''"))
        Assert.Equal({True, False, True, False}, frm.adgvAlarms.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CBool(r.Cells("Acknowledged").Value)))
        Dim iAck As Integer = frm.adgvAlarms.Columns("Acknowledged").Index
        ' Row 1 is alarm 3; alarm 1 is still open, so Acknowledge All stays enabled until row 3,
        ' alarm 1, is clicked as well.
        Raise(frm.adgvAlarms, "OnCellContentClick", New DataGridViewCellEventArgs(iAck, 1))
        Assert.Equal(":1:", Sql(m_sFile, "SELECT acknowledged_by FROM alarms WHERE id = 3"))
        Assert.True(frm.tsbAcknowledgeAll.Enabled)
        Raise(frm.adgvAlarms, "OnCellContentClick", New DataGridViewCellEventArgs(iAck, 3))
        Assert.Equal(0L, Sql(m_sFile, "SELECT COUNT(*) FROM alarms WHERE acknowledged_by NOT LIKE '%:1:%'"))
        Assert.False(frm.tsbAcknowledgeAll.Enabled)
        ' No menu when every selected row is acknowledged already.
        frm.adgvAlarms.Rows(0).Selected = True
        frm.adgvAlarms.Rows(2).Selected = True
        Raise(frm.adgvAlarms, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 20, 40, 0))
        Assert.False(menu.Visible)
    End Sub

    <Fact>
    Public Sub PagesStayFullAfterACellAcknowledgementOpenedAnEdit()
        Dim frm = Open(70)
        Dim iSize As Integer = frm.adgvAlarms.Rows.Count
        Dim iAck As Integer = frm.adgvAlarms.Columns("Acknowledged").Index
        ' Mono's grid opens an edit on the clicked cell whatever the EditMode.
        frm.adgvAlarms.CurrentCell = frm.adgvAlarms.Rows(0).Cells(iAck)
        frm.adgvAlarms.BeginEdit(False)
        Raise(frm.adgvAlarms, "OnCellContentClick", New DataGridViewCellEventArgs(iAck, 0))
        Assert.Equal(":1:", Sql(m_sFile, "SELECT acknowledged_by FROM alarms WHERE id = 70"))
        frm.BindingNavigatorMoveNextItem.PerformClick()
        Assert.Equal(iSize, frm.adgvAlarms.Rows.Count)
        ' The default view shows only unacknowledged alarms, so alarm 70 drops out and page 2
        ' starts one alarm lower; with a page size of 20 that is "Alarm 49".
        Assert.Equal("Alarm " & (69 - iSize), Cells("Description")(0))
    End Sub

    <Fact>
    Public Sub AcknowledgesAllAfterItsQuestion()
        Dim frm = Open(3, "UPDATE alarms SET acknowledged_by = ':2:' WHERE id = 1")
        ' The answer is armed before the click, because the question is modal; answering No leaves
        ' every alarm as it was.
        DialogTests.AnswerMessageBox(DialogResult.No)
        frm.tsbAcknowledgeAll.PerformClick()
        Assert.Equal(0L, Sql(m_sFile, "SELECT COUNT(*) FROM alarms WHERE acknowledged_by LIKE '%:1:%'"))
        Assert.True(frm.tsbAcknowledgeAll.Enabled)
        DialogTests.AnswerMessageBox(DialogResult.Yes)
        frm.tsbAcknowledgeAll.PerformClick()
        ' Alarm 1's existing acknowledgement by id 2 is kept, and this login's id is appended.
        Assert.Equal(":2:1:", Sql(m_sFile, "SELECT acknowledged_by FROM alarms WHERE id = 1"))
        Assert.Equal(3L, Sql(m_sFile, "SELECT COUNT(*) FROM alarms WHERE acknowledged_by LIKE '%:1:%'"))
        Assert.False(frm.tsbAcknowledgeAll.Enabled)
    End Sub

    <Fact>
    Public Sub ShowsTheDetailsOfTheSelectedRows()
        Dim frm = Open(3)
        frm.adgvAlarms.ClearSelection()
        Assert.Equal("No alarm data to display.", frm.rtbAlarmData.Text)
        frm.adgvAlarms.Rows(0).Selected = True
        frm.adgvAlarms.Rows(1).Selected = True
        ' Selecting rows 0 and 1 (alarms 3 and 2) shows the details of both; carriage returns are
        ' removed so the comparisons use line feeds only.
        Dim sText As String = frm.rtbAlarmData.Text.Replace(vbCr, "")
        Assert.Contains("Type: Data Manager" & vbLf & "Time: " & CStr(frm.adgvAlarms.Rows(1).Cells("Timestamp").Value) & vbLf & "Source: Door 2" & vbLf & "Data: " & vbLf & "Alarm 2" & vbLf, sText)
        Assert.Contains("Type: Muster Cancelled" & vbLf, sText)
        Assert.Contains("Source: Door 3" & vbLf & "Data: " & vbLf & "Alarm 3" & vbLf, sText)
    End Sub

    <Fact>
    Public Sub ExportsTheGridToCsv()
        ' The quotes in this description test the CSV escaping.
        Dim frm = Open(2, "UPDATE alarms SET description = 'Held open, say ""door""' WHERE id = 2")
        ' Used only as a unique temp path for the CSV file.
        Dim sCsv As String = NewDataFile()
        Assert.True(frm.ExportGridDataToCSV(sCsv, frm.adgvAlarms))
        Dim lines As String() = File.ReadAllLines(sCsv)
        Assert.Equal(String.Join(",", frm.adgvAlarms.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText)), lines(0))
        Assert.Equal(3, lines.Length)
        For i As Integer = 0 To 1
            Dim row As DataGridViewRow = frm.adgvAlarms.Rows(i)
            ' Each value is quoted with its inner quotes doubled, whereas the header line is left
            ' unquoted.
            Assert.Equal(String.Join(",", row.Cells.Cast(Of DataGridViewCell)().Select(Function(c) """" & c.Value.ToString().Replace("""", """""") & """")), lines(i + 1))
        Next
        Assert.Contains(",""Held open, say """"door"""""",", lines(1))
    End Sub

    <Fact>
    Public Sub RefreshesAndClearsTheFilter()
        Dim frm = Open(3)
        Sql(m_sFile, "INSERT INTO alarms (timestamp, source, source_type, description) VALUES ('2023-07-02 00:00:00', 'Gate', 0, 'Late alarm')")
        ' A row written straight to the file does not appear until the Refresh button reloads the
        ' grid.
        Assert.Equal(3, frm.adgvAlarms.Rows.Count)
        frm.tsbRefresh.PerformClick()
        Assert.Equal("Late alarm", Cells("Description")(0))
        frm.adgvAlarms.FilterString = "([Source] IN ('Gate'))"
        ' The column filter and the search combine to leave one row.
        Search("late", "Description")
        Assert.Equal(1, frm.adgvAlarms.Rows.Count)
        frm.tsbClearFilter.PerformClick()
        Assert.Equal("", frm.adgvAlarms.FilterString)
        Assert.Equal("", frm.AdvancedDataGridViewSearchToolBar1.Items(2).Text)
        Assert.Equal(4, frm.adgvAlarms.Rows.Count)
    End Sub

    <Fact>
    Public Sub TakesNewAlarmsAndAcknowledgementsFromTheHost()
        Dim frm = Open(2)
        Sql(m_sFile, "INSERT INTO alarms (timestamp, source, source_type, description) VALUES ('2023-07-02 00:00:00', 'Gate', 4, 'Pushed')")
        ' The poll pushes the new row through AlarmsReceived; source_type 4 is shown as Panic and
        ' starts unacknowledged.
        m_server.CheckForNewAlarms()
        Assert.Equal({"Pushed", "Alarm 2", "Alarm 1"}, Cells("Description"))
        Assert.Equal("Panic", Cells("Type")(0))
        Assert.False(CBool(frm.adgvAlarms.Rows(0).Cells("Acknowledged").Value))
        ' Another window of the same login acknowledges alarm 1; one of another login changes nothing here.
        m_server.UpdateAlarms(True, New List(Of Integer) From {1})
        frm.AlarmsUpdated(New List(Of Ralvaria.Models.AlarmActivityData) From {New Ralvaria.Models.AlarmActivityData With {.id = 2, .acknowledged = True, .acknowledged_by = ":2:"}})
        ' The rows are Pushed, alarm 2 and alarm 1, so only alarm 1 has become acknowledged.
        Assert.Equal({False, False, True}, frm.adgvAlarms.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CBool(r.Cells("Acknowledged").Value)))
    End Sub

    <Fact>
    Public Sub ShowsAlarmsPushedIntoAWindowThatOpenedEmpty()
        ' Opening with 0 alarms skips the insert, so the window starts empty.
        Open(0)
        Sql(m_sFile, "INSERT INTO alarms (timestamp, source, source_type, description) VALUES ('2023-07-02 00:00:00', 'Gate', 4, 'First')")
        m_server.CheckForNewAlarms()
        Assert.Equal({"First"}, Cells("Description"))
    End Sub

End Class

''' <summary>What the window tests share: data files, plain SQL on them, and the protected event raisers.</summary>
Friend Module WindowTestData

    Friend Function NewDataFile() As String
        ' The "N" format gives 32 hex digits with no dashes; this only builds a unique temp path.
        Return Path.Combine(Path.GetTempPath(), "xpe-" & Guid.NewGuid().ToString("N") & ".db")
    End Function

    ''' <summary>Runs plain SQL on the data file and returns the first value it reads, if any.</summary>
    Friend Function Sql(sFile As String, sSql As String) As Object
        ' Opens a new connection for each call and disposes it afterwards. ExecuteScalar returns
        ' the first column of the first row, or Nothing for UPDATE and INSERT, and COUNT comes
        ' back as Long, which is why the tests compare with 2L.
        Using cn As New SqliteConnection("Data Source=" & sFile), cmd As SqliteCommand = cn.CreateCommand()
            cn.Open()
            cmd.CommandText = sSql
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Calls a control's protected On... method, as the user's mouse or keyboard would.</summary>
    Friend Sub Raise(target As Object, sMethod As String, e As EventArgs)
        ' The overload is found by the exact runtime type of e, so e must be the EventArgs
        ' subclass the method declares. DoEvents then runs whatever the call queued.
        target.GetType().GetMethod(sMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
        Application.DoEvents()
    End Sub

End Module
