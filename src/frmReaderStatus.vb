' Shows every handheld reader that the server API reports in a list view, one row per reader, and
' keeps the rows current as the API pushes events. ReloadReaderStatus rebuilds every row. The
' public event methods marshal onto the UI thread with BeginInvoke and then patch rows, finding
' them by comparing ids with the ReaderData kept in each row's Tag. AddReaderToListView and
' UpdateReaderListViewItem write the same nine cells in the same order, and row colour marks
' stream and sync state. The context menu lets administrators switch offline alarms for the
' selected readers through the API.
Imports System.ComponentModel
Imports System.Globalization
Imports Ralvaria.Authentication
Imports Ralvaria.Models
Imports Ralvaria.Utilities
Imports Ralvaria.Utilities.Logging
Imports XPressEntry

Public Class frmReaderStatus
    ''' <summary>
    ''' Every API call in the form goes through this; only ReloadReaderStatus returns early when it
    ''' is Nothing.
    ''' </summary>
    Private m_iAPI As IXPressEntryAPI = Nothing
    Private m_Settings As cSettingsVariables = Nothing
    ''' <summary>
    ''' Built once and given its single "View Location" item in Load, only when GPS columns apply
    ''' and the first load produced rows.
    ''' </summary>
    Private contextMenuStripLocation As ContextMenuStrip = New ContextMenuStrip()
    Public Sub New(iAPI As IXPressEntryAPI, settings As cSettingsVariables)
        ' This call is required by the designer.
        InitializeComponent()


        m_iAPI = iAPI
        m_Settings = settings

    End Sub

    ''' <summary>
    ''' ReloadReaderStatus runs before the sorter and context menu are set up, so the row-count
    ''' check below sees the rows from that first load.
    ''' </summary>
    Private Sub frmReaderStatus_Load(sender As Object, e As EventArgs) Handles Me.Load
        btnRefresh.Image = My.Resources.refresh
        Call ReloadReaderStatus()
        Me.tsLblApplicationName.Text = "XPressEntry Server"
        Me.MenuStrip1.Hide()

        ' Last Seen sorts as a date
        Dim dateTimeColumns As List(Of Integer) = New List(Of Integer) From
            {
                cLastSeen.Index
            }
        ' Only the Last Seen column is compared as a date; the sorter compares other columns by
        ' its own rules.
        lvColumnSorter = New ListViewColumnSorter(dateTimeColumns)
        lstReaderStatuses.ListViewItemSorter = lvColumnSorter
        Me.DoubleBuffered = True
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        'Add the Google Maps Context menu to the readers list
        If UsingGPSLocations() Then
            If lstReaderStatuses IsNot Nothing AndAlso lstReaderStatuses.Items.Count > 0 Then
                Dim toolStripMenuItem As ToolStripMenuItem = New ToolStripMenuItem("View Location")
                AddHandler toolStripMenuItem.Click, AddressOf ViewLocationToolStripMenuItem_Click
                contextMenuStripLocation.Items.Add(toolStripMenuItem)
                ' When this runs, it replaces any ContextMenuStrip the list had before.
                lstReaderStatuses.ContextMenuStrip = contextMenuStripLocation
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole list from the API. If either API list comes back Nothing, the current
    ''' rows are left untouched. The service label turns green only when the door cache can be
    ''' filled; otherwise it shows the message returned by GetAllHandhelds.
    ''' </summary>
    Private Sub ReloadReaderStatus()
        Dim sMsg As String = ""
        If m_iAPI Is Nothing Then Return

        Dim lstConnected As List(Of ReaderData) = m_iAPI.GetConnectedReaderStreams()

        'Get a list of all readers and their status
        If lstConnected IsNot Nothing Then
            Dim lst As List(Of ReaderData) = m_iAPI.GetAllHandhelds(sMsg)
            If lst IsNot Nothing Then
                ' The door cache must be filled before any rows are built, because each row looks
                ' up its door name from it.
                cSharedClientHelpers.FillDoorsList(m_iAPI)
                If cSharedClientHelpers.GetDoorsList(m_iAPI, False) IsNot Nothing Then
                    UpdateServiceStatus(True, "Service Connected")
                Else
                    UpdateServiceStatus(False, sMsg)
                End If

                lstReaderStatuses.BeginUpdate()
                lstReaderStatuses.SuspendLayout()

                lstReaderStatuses.Items.Clear()
                For Each rReader As ReaderData In lst
                    ' Readers with an empty or missing guid get no row.
                    If Not String.IsNullOrEmpty(rReader.guid) Then
                        Dim bConnected As Boolean = False
                        ' A reader counts as connected when its id appears in the connected-stream
                        ' list, found by a linear scan.
                        For Each r As ReaderData In lstConnected
                            If r.id = rReader.id Then
                                bConnected = True
                                Exit For
                            End If
                        Next
                        Call AddReaderToListView(rReader, bConnected, lstReaderStatuses)
                    End If
                Next

                Me.lstReaderStatuses.ResumeLayout()
                lstReaderStatuses.EndUpdate()

                'Adjust columns
                If lstReaderStatuses.Columns.Count > 0 Then
                    ' The loop starts at 1 and stops one short of the last column, so the first
                    ' and last columns keep their designer widths. For example, with nine columns
                    ' i runs from 1 to 7. A width of -1 sizes a column to its contents, and a
                    ' width of 0 hides Last Seen and IP while status updates are not queued.
                    For i As Integer = 1 To lstReaderStatuses.Columns.Count - 2
                        If Not (m_Settings.QueueReaderUpdatesForHandheldStatus) AndAlso ((i = cLastSeen.Index) Or (i = cIPAddress.Index)) Then
                            lstReaderStatuses.Columns(cLastSeen.Index).Width = 0
                            lstReaderStatuses.Columns(cIPAddress.Index).Width = 0
                        Else
                            lstReaderStatuses.Columns(i).Width = -1
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the text unchanged when it does not parse. Otherwise the parsed time, which carries
    ''' no zone, is treated as UTC by ToLocalTime and printed in the long display format.
    ''' </summary>
    Private Function FormatTime(sInput As String) As String
        Dim sRetVal As String = sInput

        Try
            Dim dTime As DateTime = Now
            If DateTime.TryParse(sInput, CultureInfo.InvariantCulture, DateTimeStyles.None, dTime) Then
                dTime = dTime.ToLocalTime
                sRetVal = dTime.ToString(m_Settings.TimestampDisplayFormatLong, CultureInfo.InvariantCulture)
            End If

        Catch ex As Exception
            ' Time not formatted correctly so just return it as is
        End Try

        Return sRetVal
    End Function

    ''' <summary>
    ''' Writes cell text by fixed index (1 Last Seen, 2 IP, 3 version, 4 door, 5 guid, 6 alarms, 7
    ''' battery, 8 GPS), so it must match the order that AddReaderToListView appends in. It also
    ''' replaces the Tag with r. Row colour is not touched here.
    ''' </summary>
    Private Sub UpdateReaderListViewItem(r As ReaderData, ByRef lvi As ListViewItem)
        lvi.Text = r.name
        If Not r.reader_status.last_synced_at.HasValue Then
            lvi.SubItems(1).Text = "Unknown"
        Else
            lvi.SubItems(1).Text = FormatTime(r.reader_status.last_synced_at.Value.ToString(CultureInfo.InvariantCulture))
        End If
        lvi.SubItems(2).Text = r.reader_status.last_ip_address

        lvi.SubItems(3).Text = ParseURL(r.reader_status.last_sync_version, "version")

        lvi.SubItems(4).Text = cSharedClientHelpers.GetDoorNameFromID(m_iAPI, r.door_id)
        lvi.SubItems(5).Text = r.guid
        lvi.SubItems(6).Text = If(r.notify_offline, "Enabled", "Disabled")
        ' A negative battery level shows as blank, and 85 shows as "85%".
        lvi.SubItems(7).Text = If(r.reader_status.battery_level < 0, "", r.reader_status.battery_level & "%")
        If UsingGPSLocations() Then
            lvi.SubItems(8).Text = cSharedClientHelpers.GetReaderLocationFromReaderID(m_iAPI, r.id)
        End If
        lvi.Tag = r
    End Sub
    ''' <summary>
    ''' Appends cells in the same order that UpdateReaderListViewItem indexes them. A reader with an
    ''' open stream is LimeGreen. Otherwise the row is Goldenrod when the last sync is at least
    ''' IHandheldOfflineHours old and Yellow when it is newer.
    ''' </summary>
    Private Sub AddReaderToListView(r As ReaderData, bConnected As Boolean, lst As ListView)
        Dim lvi As New ListViewItem(r.name)
        If Not r.reader_status.last_synced_at.HasValue Then
            lvi.SubItems.Add("Unknown")
        Else
            lvi.SubItems.Add(FormatTime(r.reader_status.last_synced_at.Value.ToString(CultureInfo.InvariantCulture)))
        End If
        lvi.SubItems.Add(r.reader_status.last_ip_address)

        Dim sDoor As String = cSharedClientHelpers.GetDoorNameFromID(m_iAPI, r.door_id)
        Dim sGPSLoc As String = ""

        lvi.SubItems.Add(ParseURL(r.reader_status.last_sync_version, "version"))
        lvi.SubItems.Add(sDoor)
        lvi.SubItems.Add(r.guid)
        lvi.SubItems.Add(If(r.notify_offline, "Enabled", "Disabled"))
        lvi.SubItems.Add(If(r.reader_status.battery_level < 0, "", r.reader_status.battery_level & "%"))
        If UsingGPSLocations() Then
            sGPSLoc = cSharedClientHelpers.GetReaderLocationFromReaderID(m_iAPI, r.id)
        End If
        ' Every row has its GPS cell, empty while GPS is off, so the designer's GPS column can be sorted.
        lvi.SubItems.Add(sGPSLoc)
        lvi.Tag = r
        If bConnected Then
            lvi.BackColor = Color.LimeGreen
        Else
            ' With 24 offline hours, a sync 30 hours ago gives Goldenrod and a sync 2 hours ago
            ' gives Yellow. A missing sync time makes the nullable comparison Nothing, which If
            ' treats as False, so the row is Yellow.
            If r.reader_status.last_synced_at <= DateTime.UtcNow.AddHours(-(m_Settings.IHandheldOfflineHours)) Then
                lvi.BackColor = Color.Goldenrod
            Else
                lvi.BackColor = Color.Yellow
            End If
        End If
        lst.Items.Add(lvi)
    End Sub

    Public Delegate Sub ReaderStreamDelegate(rData As ReaderData)
    ''' <summary>
    ''' Turns the reader's row LimeGreen, or adds it as connected when no row matches. BeginInvoke
    ''' queues the call and the calling thread does not wait for it.
    ''' </summary>
    Public Sub ReaderStreamConnected(rData As ReaderData)
        If InvokeRequired Then
            BeginInvoke(New ReaderStreamDelegate(AddressOf ReaderStreamConnected), rData)
            Return
        End If

        Try
            lstReaderStatuses.BeginUpdate()
            ' This return sits inside the Try, so Finally still calls EndUpdate and the
            ' BeginUpdate/EndUpdate pair stays balanced.
            If Not Visible Then Return

            Dim bFound As Boolean = False
            For Each item As ListViewItem In lstReaderStatuses.Items
                If item IsNot Nothing Then
                    Dim row As ReaderData = DirectCast(item.Tag, ReaderData)
                    If row.id = rData.id Then
                        item.BackColor = Color.LimeGreen
                        lstReaderStatuses.Update()
                        bFound = True
                        Exit For
                    End If
                End If
            Next
            If Not bFound Then
                'Add a new Reader and see if it is connected.
                AddReaderToListView(rData, True, lstReaderStatuses)
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Error: " & ex.Message, LOG_TYPE.Error_Message, LOG_SOURCE.Service)
        Finally
            lstReaderStatuses.EndUpdate()
        End Try
    End Sub
    ''' <summary>
    ''' Marks the reader's row Yellow without checking its sync age, or adds the reader as not
    ''' connected when no row matches.
    ''' </summary>
    Public Sub ReaderStreamDisconnected(rData As ReaderData)
        If InvokeRequired Then
            BeginInvoke(New ReaderStreamDelegate(AddressOf ReaderStreamDisconnected), rData)
            Return
        End If

        lstReaderStatuses.BeginUpdate()
        Dim bFound As Boolean = False
        For Each item As ListViewItem In lstReaderStatuses.Items
            If item IsNot Nothing Then
                Dim row As ReaderData = DirectCast(item.Tag, ReaderData)
                If row.id = rData.id Then
                    item.BackColor = Color.Yellow
                    lstReaderStatuses.Update()
                    bFound = True
                    Exit For
                End If
            End If
        Next
        If Not bFound Then
            'Add a new Reader and see if it is connected.
            AddReaderToListView(rData, False, lstReaderStatuses)
        End If
        lstReaderStatuses.EndUpdate()
    End Sub
    Public Delegate Sub ReaderStatusChangedDelegate(lst As List(Of ReaderStatusData))
    ''' <summary>
    ''' Swaps the new status into the ReaderData already held in each matching Tag and then redraws
    ''' that row's text. The inner loop has no Exit For, so every row with that id is refreshed. Row
    ''' colour stays as it was.
    ''' </summary>
    Public Sub ReaderStatusChanged(lst As List(Of ReaderStatusData))

        If InvokeRequired Then
            BeginInvoke(New ReaderStatusChangedDelegate(AddressOf ReaderStatusChanged), lst)
            Return
        End If

        lstReaderStatuses.BeginUpdate()
        For Each rStatus In lst
            For Each lvi As ListViewItem In lstReaderStatuses.Items
                If lvi IsNot Nothing Then
                    Dim rTag As ReaderData = DirectCast(lvi.Tag, ReaderData)
                    If rTag.id = rStatus.id Then
                        rTag.reader_status = rStatus
                        UpdateReaderListViewItem(rTag, lvi)
                    End If
                End If
            Next
        Next
        lstReaderStatuses.EndUpdate()
    End Sub

    Public Delegate Sub ReaderChangeDelegate(rdr As ReaderData)
    ''' <summary>
    ''' Matching rows take rdr as their new Tag and text. An unknown reader is added, and the API is
    ''' asked again whether its stream is open; a Nothing list counts as not connected.
    ''' </summary>
    Public Sub ReaderChanged(rdr As ReaderData)
        If InvokeRequired Then
            BeginInvoke(New ReaderChangeDelegate(AddressOf ReaderChanged), rdr)
            Return
        End If
        lstReaderStatuses.BeginUpdate()
        Dim bFound As Boolean = False
        For Each lvi As ListViewItem In lstReaderStatuses.Items
            If lvi IsNot Nothing Then
                Dim rTag As ReaderData = DirectCast(lvi.Tag, ReaderData)
                If rTag.id = rdr.id Then
                    bFound = True
                    UpdateReaderListViewItem(rdr, lvi)
                End If
            End If
        Next
        If Not bFound Then
            'Add a new Reader and see if it is connected.
            Dim lstConnected As List(Of ReaderData) = m_iAPI.GetConnectedReaderStreams()
            AddReaderToListView(rdr, lstConnected IsNot Nothing AndAlso lstConnected.Exists(Function(r) r.id = rdr.id), lstReaderStatuses)
        End If
        lstReaderStatuses.EndUpdate()
    End Sub

    Public Delegate Sub DoorChangeDelegate(door As DoorData)
    ''' <summary>
    ''' The door cache is updated before the rows are redrawn so that GetDoorNameFromID returns the
    ''' new name for every reader on that door.
    ''' </summary>
    Public Sub DoorChanged(door As DoorData)
        If InvokeRequired Then
            BeginInvoke(New DoorChangeDelegate(AddressOf DoorChanged), door)
            Return
        End If
        lstReaderStatuses.BeginUpdate()

        cSharedClientHelpers.UpdateDoorRecord(door)

        For Each lvi As ListViewItem In lstReaderStatuses.Items
            If lvi IsNot Nothing Then
                Dim rTag As ReaderData = DirectCast(lvi.Tag, ReaderData)
                If rTag.door_id = door.id Then
                    UpdateReaderListViewItem(rTag, lvi)
                End If
            End If
        Next

        lstReaderStatuses.EndUpdate()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        Call ReloadReaderStatus()
    End Sub

    ''' <summary>
    ''' Reads the ids of the selected rows from their Tags, in list order.
    ''' </summary>
    Private Function GetSelectedReaderIDs() As List(Of Integer)
        Dim lstIDs As New List(Of Integer)
        For Each slvi As ListViewItem In lstReaderStatuses.Items
            If slvi.Selected Then
                Dim rData As ReaderData = DirectCast(slvi.Tag, ReaderData)
                lstIDs.Add(rData.id)
            End If
        Next
        Return lstIDs
    End Function

    Public Delegate Sub ReaderSetupReceivedDelegate(rdr As ReaderData)
    ''' <summary>
    ''' Marshals to the UI thread and then handles the reader exactly as ReaderChanged does.
    ''' </summary>
    Public Sub ReaderSetupReceived(rdr As ReaderData)
        If InvokeRequired Then
            BeginInvoke(New ReaderSetupReceivedDelegate(AddressOf ReaderSetupReceived), rdr)
            Return
        End If
        ReaderChanged(rdr)

    End Sub

    ''' <summary>
    ''' Both Opening handlers on this menu only ever set Cancel to True, never back to False. A
    ''' cancel from either one stands, so users who are not admins never see the menu.
    ''' </summary>
    Private Sub cmsReaderStatus_Opening(sender As Object, e As CancelEventArgs) Handles cmdReaderStatus.Opening
        If Not LoggedInUser.IsAdmin() Then
            e.Cancel = True
            Return
        End If

        'Don't show menu if nothing is selected.
        If lstReaderStatuses.SelectedItems.Count = 0 Then
            e.Cancel = True
            Return
        End If
    End Sub

    Public Delegate Sub UpdateServiceStatusDelegate(bConnected As Boolean, sMsg As String)
    ''' <summary>
    ''' Green shows a connected service and red shows any other state; the label shows the message
    ''' as given.
    ''' </summary>
    Public Sub UpdateServiceStatus(bConnected As Boolean, sMsg As String)
        If InvokeRequired Then
            BeginInvoke(New UpdateServiceStatusDelegate(AddressOf UpdateServiceStatus), bConnected, sMsg)
            Return
        End If

        If bConnected Then
            tsLblServiceStatus.BackColor = Color.LimeGreen
        Else
            tsLblServiceStatus.BackColor = Color.Red
        End If
        tsLblServiceStatus.Text = sMsg
    End Sub


    Public Delegate Sub ReaderLocationUpdatedDelegate(rLoc As ReaderLocationData)
    ''' <summary>
    ''' Redraws the rows whose reader id matches the location's reader_id; UpdateReaderListViewItem
    ''' fetches the location text again from the API.
    ''' </summary>
    Public Sub ReaderLocationUpdated(rLoc As ReaderLocationData)
        If InvokeRequired Then
            BeginInvoke(New ReaderLocationUpdatedDelegate(AddressOf ReaderLocationUpdated), rLoc)
            Return
        End If

        lstReaderStatuses.BeginUpdate()

        For Each lvi As ListViewItem In lstReaderStatuses.Items
            If lvi IsNot Nothing Then
                Dim rTag As ReaderData = DirectCast(lvi.Tag, ReaderData)
                If rTag.id = rLoc.reader_id Then
                    UpdateReaderListViewItem(rTag, lvi)
                End If
            End If
        Next

        lstReaderStatuses.EndUpdate()
    End Sub

    Public Event frmReaderStatusClosed()
    ''' <summary>
    ''' Raised on Disposed rather than on FormClosed, so listeners hear of it once the form is gone.
    ''' </summary>
    Private Sub frmReaderStatus_FormDisposed(sender As Object, e As EventArgs) Handles Me.Disposed
        RaiseEvent frmReaderStatusClosed()
    End Sub

    Private lvColumnSorter As ListViewColumnSorter = Nothing

    ''' <summary>
    ''' Each click flips the sort order, whichever column is clicked. For example, after an
    ''' ascending sort on column 0, clicking column 2 sorts it descending.
    ''' </summary>
    Private Sub lstReaderStatuses_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lstReaderStatuses.ColumnClick
        lvColumnSorter.SortColumn = e.Column
        If lvColumnSorter.Order = SortOrder.Ascending Then
            lvColumnSorter.Order = SortOrder.Descending
        Else
            lvColumnSorter.Order = SortOrder.Ascending
        End If
        lstReaderStatuses.Sort()
    End Sub

    ''' <summary>
    ''' Only the first selected row is used. Its map link is built from the text in the GPS cell,
    ''' and an empty cell shows a message instead.
    ''' </summary>
    Private Sub ViewLocationToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If UsingGPSLocations() Then
            If lstReaderStatuses IsNot Nothing AndAlso lstReaderStatuses.SelectedItems.Count > 0 Then
                Dim item As ListViewItem = lstReaderStatuses.SelectedItems(0)
                Dim readerName As String = item.Text
                Dim gpsLatLng As String = item.SubItems(cGPSLocation.Index).Text
                If gpsLatLng IsNot Nothing AndAlso Not String.IsNullOrEmpty(gpsLatLng) Then
                    ShowLocationOnGoogleMaps(readerName, gpsLatLng)
                Else
                    MsgBox(String.Format("No GPS Location is updated for Reader : {0},", readerName), , "Handheld Status")
                End If
            End If
        End If
    End Sub
    Private Sub ShowLocationOnGoogleMaps(readerName As String, latlng As String)
        Dim label As String = Uri.EscapeDataString(readerName)
        ' Only the reader name is escaped. The GPS text goes into the URL exactly as the GPS
        ' column shows it.
        Dim locationUrl = String.Format("https://www.google.com/maps?q={0}&z=10&markers=color:red%7Clabel:{1}%7C{2}", latlng, label, latlng)
        ' Opens the URL with whatever handler the system has registered for https links.
        Process.Start(locationUrl)
    End Sub

    ''' <summary>
    ''' GPS columns apply when either of the two GPS display settings is on; without settings they
    ''' never apply.
    ''' </summary>
    Private Function UsingGPSLocations() As Boolean
        If m_Settings Is Nothing Then
            Return False
        End If
        Return (m_Settings.BShowDoorGPSCoordinates OrElse m_Settings.BShowGPSColumnsInActivityHistory)
    End Function
    Private Sub lstReaderStatuses_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstReaderStatuses.SelectedIndexChanged

    End Sub

    Private Sub DisableOfflineAlarmsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DisableOfflineAlarmsToolStripMenuItem.Click
        If lstReaderStatuses.SelectedItems.Count = 0 Then
            Return
        End If
        SetOfflineAlarms(False)
    End Sub
    Private Sub EnableOfflineAlarmsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnableOfflineAlarmsToolStripMenuItem.Click
        If lstReaderStatuses.SelectedItems.Count = 0 Then
            Return
        End If
        SetOfflineAlarms(True)
    End Sub

    ''' <summary>
    ''' Fetches a fresh copy of every handheld from the API and saves the flag on that copy, not on
    ''' the row's Tag. A selected reader missing from the fresh list is skipped silently, and each
    ''' failed save shows its own message box.
    ''' </summary>
    Private Sub SetOfflineAlarms(bEnable As Boolean)
        Dim sError As String = ""
        Dim lst As List(Of ReaderData) = m_iAPI.GetAllHandhelds(sError)
        If lst Is Nothing Then Return
        For Each lvi As ListViewItem In lstReaderStatuses.SelectedItems
            Dim rData As ReaderData = DirectCast(lvi.Tag, ReaderData)
            Dim rUpdated As ReaderData = lst.Find(Function(x) x.id = rData.id)
            If rUpdated IsNot Nothing Then
                rUpdated.notify_offline = bEnable
                If m_iAPI.UpdateOrCreateDataObject(rUpdated, sError) Then
                    ' The Tag and the Notify Offline column change only when the save reports success.
                    lvi.Tag = rUpdated
                    lvi.SubItems(cNotifyOffline.Index).Text = If(rUpdated.notify_offline, "Enabled", "Disabled")
                Else
                    MsgBox(sError)
                End If
            End If

        Next
    End Sub

    Private Sub lstReaderStatuses_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstReaderStatuses.ItemCheck

    End Sub

    ''' <summary>
    ''' A mixed selection shows both items. For example, one reader with alarms on and one with
    ''' alarms off makes both Disable and Enable visible.
    ''' </summary>
    Private Sub cmdReaderStatus_Opening(sender As Object, e As CancelEventArgs) Handles cmdReaderStatus.Opening
        If lstReaderStatuses.SelectedItems.Count = 0 Then
            e.Cancel = True
            Return
        End If
        Dim bEnabled As Boolean = False
        Dim bDisabled As Boolean = False
        For Each lvi As ListViewItem In lstReaderStatuses.SelectedItems
            Dim rData As ReaderData = DirectCast(lvi.Tag, ReaderData)
            If rData.notify_offline Then
                bEnabled = True
            Else
                bDisabled = True
            End If
        Next
        DisableOfflineAlarmsToolStripMenuItem.Visible = bEnabled
        EnableOfflineAlarmsToolStripMenuItem.Visible = bDisabled
    End Sub

End Class
