Imports XPressEntry
Imports Ralvaria.Utilities
Imports Ralvaria.Utilities.Logging
Imports Ralvaria.Models
Imports Ralvaria.Forms
Imports System.ComponentModel
Imports Ralvaria.Authentication
Imports Zuby.ADGV
Imports System.Text.RegularExpressions

''' <summary>
''' Shows alarms from the IXPressEntryAPI in a paged, filterable grid and lets the logged-in user
''' acknowledge them. RefreshAlarms is the main path: BuildWhere turns the grid filter and search
''' toolbar into where text, then the alarms are counted, GetOffset picks the page offset, one page
''' is fetched and bound, and the navigator buttons are updated. AlarmEventHandler and AlarmsUpdated
''' take pushed alarm lists, move to the parent form's UI thread with BeginInvoke, and either patch
''' the bound table in place or fall back to a full refresh. The m_bLoadingForm and m_bFillingLog
''' flags are shared guards that stop grid and toolbar events from starting a refresh while the form
''' loads or the grid is being filled. An alarm counts as acknowledged by the current user when its
''' acknowledged_by text contains the login ID between colons.
''' </summary>
Public Class frmAlarms
    Private m_iAPI As IXPressEntryAPI = Nothing
    Private m_Settings As cSettingsVariables = Nothing
    ''' <summary>
    ''' Form whose UI thread receives the pushed alarm calls and whose ResizeEnd recalculates the
    ''' page size; it is this form itself when no parent is given.
    ''' </summary>
    Private m_Parent As Form = Nothing
    ''' <summary>
    ''' Number of pages found by the last count; -1 until the first refresh that finds rows.
    ''' </summary>
    Private m_iLastPage As Integer = -1
    ''' <summary>
    ''' Current page, counted from 1; most navigation resets it to 1 before refreshing.
    ''' </summary>
    Private m_iPageLocation As Integer = 1
    ''' <summary>
    ''' Rows fetched per page; replaced by CalculatePageSize on load and on resize, and forced to 25
    ''' by RefreshAlarms when below 1.
    ''' </summary>
    Private m_iPageSize As Integer = 50
    ''' <summary>
    ''' Stays True until frmAlarms_Load has bound the grid, so that handlers do nothing during
    ''' designer setup.
    ''' </summary>
    Private m_bLoadingForm As Boolean = True
    ''' <summary>
    ''' Set while the grid is being rewritten, so refresh-triggering events raised in between are
    ''' ignored; cleared in Finally blocks.
    ''' </summary>
    Private m_bFillingLog As Boolean = False
    Private Const DATE_FORMAT_SQLITE As String = "yyyy-MM-dd HH:mm:ss.FFFFFFF"
    ''' <summary>
    ''' Holds the current page's first table; AlarmEventHandler inserts pushed alarms straight into
    ''' it.
    ''' </summary>
    Public _dataTable As DataTable = New DataTable()
    Public _dataSet As DataSet = New DataSet()
    Private _columnsConfigured As Boolean = False
    ''' <summary>
    ''' When True, the query gets an extra clause that drops alarms already acknowledged by the
    ''' current login.
    ''' </summary>
    Private m_bOnlyUnacknowledged As Boolean = True
    ''' <summary>
    ''' Where text used by the last completed refresh, without the unacknowledged clause; a
    ''' different where text sends the view back to page 1.
    ''' </summary>
    Private _sWhere As String = ""
    ''' <summary>
    ''' Row context menu with a single Acknowledge item; adgvAlarms_MouseClick relabels and shows
    ''' it.
    ''' </summary>
    Private m_rowMenuStrip As ContextMenuStrip = New ContextMenuStrip()
    Public Delegate Sub AlarmEvents(ByVal lstAlarms As List(Of AlarmActivityData), ByVal iQueueCount As Integer)
    Public Sub New(ByVal iAPI As IXPressEntryAPI, ByVal settings As cSettingsVariables, ByRef parent As Form)
        InitializeComponent()
        If parent Is Nothing Then
            m_Parent = Me
        Else
            m_Parent = parent
            ' Removing before adding keeps at most one subscription of this handler on the
            ' parent's ResizeEnd.
            RemoveHandler m_Parent.ResizeEnd, AddressOf CalculatePageSizeOnResize
            AddHandler m_Parent.ResizeEnd, AddressOf CalculatePageSizeOnResize
        End If

        m_iAPI = iAPI
        m_Settings = settings
        Dim ackitem As ToolStripMenuItem = New ToolStripMenuItem("Acknowledge")
        AddHandler ackitem.Click, AddressOf SelectRowMenuItem_Click
        m_rowMenuStrip.Items.Add(ackitem)
        AddHandler adgvAlarms.MouseClick, AddressOf adgvAlarms_MouseClick
    End Sub

    ''' <summary>
    ''' Used when a query finds no alarms: with m_iLastPage at 1 the navigator shows one page and
    ''' every move button is disabled. m_iPageLocation is left as it is.
    ''' </summary>
    Private Sub ResetPagination()
        m_iLastPage = 1
        UpdateBindingNavigatorsWithLocalVariables()
    End Sub

    ''' <summary>
    ''' The page size is worked out while m_bLoadingForm is still True; RefreshAlarms ignores calls
    ''' while that flag is set, so the final call here is the first real load.
    ''' </summary>
    Public Sub frmAlarms_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        m_bLoadingForm = True
        adgvAlarms.SetDoubleBuffered()
        adgvAlarms.DataSource = bsAlarms
        m_iPageSize = CalculatePageSize()
        m_bLoadingForm = False
        Me.RefreshAlarms(False)
    End Sub

    ''' <summary>
    ''' Returns how many rows fit under the column headers, plus ten percent, converted to Integer.
    ''' Example: height 500, header 28, row 22 gives 472 \ 22 = 21, times 1.1 = 23.1, returned as
    ''' 23. On an exception it logs and returns -1, which RefreshAlarms replaces with 25 and
    ''' CalculatePageSizeOnResize ignores.
    ''' </summary>
    Private Function CalculatePageSize() As Integer
        Try
            Dim availableHeight As Integer = adgvAlarms.Height - adgvAlarms.ColumnHeadersHeight
            Dim rowHeight As Integer = adgvAlarms.RowTemplate.Height

            ' This is a double-check for a strange condition
            If (rowHeight = 0) Then
                ' A row height of 0 would make the integer division below throw.
                rowHeight = 22
            End If

            Return (availableHeight \ rowHeight) * 1.1
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Exception in CalculatePageSize: " + modGeneral.GetExceptionText(ex), LOG_TYPE.ERROR_LOG)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Changes the unacknowledged-only mode; without bLoad the change only shows on the next
    ''' refresh. The page position is not reset here.
    ''' </summary>
    Public Sub SetUnacknowledgedOnly(ByVal bUnackOnly As Boolean, Optional ByVal bLoad As Boolean = False)
        m_bOnlyUnacknowledged = bUnackOnly
        If (bLoad = True) Then
            Me.RefreshAlarms(False)
        End If
    End Sub

    ''' <summary>
    ''' Only digits, control keys and "." are let through to the page box. On Enter the box text is
    ''' read as it stands, since Enter is a control key and never adds to it.
    ''' </summary>
    Private Sub BindingNavigatorPositionItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BindingNavigatorPositionItem.KeyPress
        If m_bLoadingForm = False AndAlso m_bFillingLog = False Then
            If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> "." Then
                e.Handled = True
            End If

            ' Page location is changing
            Dim sVal As String = BindingNavigatorPositionItem.Text
            ' if enter key is pressed

            If (e.KeyChar = ControlChars.Cr) Then
                Dim iPage As Integer
                ' Text that is not a whole number, such as "2.5", fails the parse, so the page
                ' stays unchanged and the key is left unhandled.
                If (Integer.TryParse(sVal, iPage)) Then
                    ' A typed page outside 1 to the last page goes to the nearest of them.
                    m_iPageLocation = Math.Max(Math.Min(iPage, m_iLastPage), 1)
                    Me.RefreshAlarms(False)
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the current page from the API. It does nothing while loading, while already filling,
    ''' or when the form is hidden or has no handle. bClearFilter drops the filter and search text
    ''' from the query; e carries the search toolbar's own column and value.
    ''' </summary>
    Public Sub RefreshAlarms(Optional ByVal bClearFilter As Boolean = False, Optional ByVal e As AdvancedDataGridViewSearchToolBarSearchEventArgs = Nothing)
        If (m_bLoadingForm = False AndAlso m_bFillingLog = False AndAlso Me.Visible AndAlso Me.IsHandleCreated) Then
            Try
                Dim sErr As String = ""

                Dim iTotal As Integer
                Dim iOffset As Integer
                Dim iCount As Integer

                rtbAlarmData.Clear()
                ' SuspendPaint is paired with ResumePaint in the Finally block, which also runs on
                ' the early returns below.
                rtbAlarmData.SuspendPaint()

                SetShowAcknowledgedButton()

                If (_dataSet IsNot Nothing) Then
                    _dataSet.Clear()
                    _dataSet.Tables.Clear()
                End If

                If (_dataTable IsNot Nothing) Then
                    _dataTable.Clear()
                End If

                ' Set before any grid work so that events raised while the grid rebinds cannot
                ' start a nested refresh.
                m_bFillingLog = True

                If (m_iPageSize < 1) Then
                    ' Covers the -1 that CalculatePageSize returns on failure and a zero size from
                    ' a very short grid.
                    m_iPageSize = 25
                End If
                Dim sWhere As String = If(bClearFilter, "", BuildWhere(e))
                Dim sQueryWhere As String = sWhere
                If (m_bOnlyUnacknowledged = True) Then
                    ' The colons keep IDs apart: for login 7, the text ":3::7:" matches "%:7:%"
                    ' and is excluded, while ":17:" does not match and stays visible.
                    sQueryWhere = sQueryWhere & If(sWhere = "", "", " AND ") & "(acknowledged_by IS NULL OR acknowledged_by NOT LIKE '%:" & LoggedInUser.LoginID() & ":%')"
                End If

                'if pagination filter changed back to page 1
                If _sWhere <> sWhere Then
                    m_iPageLocation = 1
                End If

                'TOTAL ACK + Unack WITH THIS WHERE CLAUSE
                iCount = m_iAPI.GetAlarmsCount(False, sQueryWhere, sErr)
                ' In unacknowledged-only mode the first count is the total; otherwise a second
                ' count with the plain where text is added to it.
                iTotal = If(m_bOnlyUnacknowledged = True, iCount, iCount + m_iAPI.GetAlarmsCount(True, sWhere, sErr))

                If iTotal < 1 Then
                    ' The tables were already emptied above, so the view is left with no rows and
                    ' a one-page navigator.
                    ResetPagination()
                    Return
                Else
                    ' GetOffset also sets m_iLastPage, which the navigator update right after
                    ' displays.
                    iOffset = GetOffset(iTotal)
                    UpdateBindingNavigatorsWithLocalVariables()
                End If

                ' Only the unacknowledged mode sends the extra clause; Show All fetches with the
                ' plain where text.
                _dataSet = m_iAPI.GetAlarms(If(m_bOnlyUnacknowledged = True, sQueryWhere, sWhere), m_iPageSize, iOffset)

                If (_dataSet IsNot Nothing AndAlso _dataSet.Tables.Count <> 0 AndAlso _dataSet.Tables(0) IsNot Nothing) Then
                    _dataTable = _dataSet.Tables(0)
                    If (Not _dataTable.Columns.Contains("Acknowledged")) Then
                        ' Acknowledged is filled per row below from acknowledged_by for the
                        ' current login, so it differs between users who see the same alarm.
                        _dataTable.Columns.Add("Acknowledged", GetType(Boolean))
                    End If
                    'Convert timestamp from UTC to local
                    For Each dataRow As DataRow In _dataTable.Rows
                        ' Stored timestamps are treated as UTC and shown in local time;
                        ' ConvertFilterTimestamps does the reverse for filter values.
                        dataRow("Timestamp") = modGeneral.NullToDate(dataRow("Timestamp")).ToLocalTime()
                        dataRow("Acknowledged") = AlarmAcknowledgedByCurrentLogin(dataRow)
                    Next
                Else
                    Return
                End If

                adgvAlarms.SuspendLayout()
                bsAlarms.DataSource = _dataSet
                ' The grid binds to the data set's table named "Table", so the first table
                ' returned by GetAlarms must carry that name.
                bsAlarms.DataMember = "Table"
                bsAlarms.AllowNew = False 'Don't let users add new rows for consistency with auto incrementing PKey id
                adgvAlarms.DataSource = bsAlarms

                If (adgvAlarms.Columns.Contains("Timestamp")) Then
                    ' Date-and-time filtering on Timestamp produces the quoted date and time
                    ' values that ConvertFilterTimestamps rewrites into UTC.
                    adgvAlarms.SetFilterDateAndTimeEnabled(adgvAlarms.Columns("Timestamp"), True)
                End If

                If (adgvAlarms.Columns.Contains("Acknowledged")) Then
                    ' Acknowledged is worked out per login in this form, so it is kept out of the
                    ' filter string that BuildWhere turns into the query's where text.
                    adgvAlarms.DisableFilterAndSort(adgvAlarms.Columns("Acknowledged"))
                End If

                SetAcknowledgeAll()
                ' Stored only after a successful load, so a failed refresh is compared against the
                ' last good where text next time.
                _sWhere = sWhere
            Catch ex As Exception
                Console.Write(modGeneral.GetExceptionText(ex))
                MsgBox(ex.Message)
            Finally
                adgvAlarms.ResumeLayout()
                rtbAlarmData.ResumePaint()
                m_bFillingLog = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' After each binding, hides id, rowNo and acknowledged_by, puts Timestamp, Acknowledged and
    ''' Type first in that order, and lets Description take the spare width.
    ''' </summary>
    Private Sub DataGridViewBindingCompleteHandler(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles adgvAlarms.DataBindingComplete
        adgvAlarms.SuspendLayout()
        With adgvAlarms
            If (.Columns.Contains("Description")) Then
                .Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End If
            If (.Columns.Contains("id")) Then
                .Columns("id").Visible = False
            End If
            If (.Columns.Contains("rowNo")) Then
                .Columns("rowNo").Visible = False
            End If
            If (.Columns.Contains("acknowledged_by")) Then
                .Columns("acknowledged_by").Visible = False
            End If
            If (.Columns.Contains("Timestamp")) Then
                .Columns("Timestamp").DisplayIndex = 0
            End If

            If (.Columns.Contains("Acknowledged")) Then
                .Columns("Acknowledged").DisplayIndex = 1
            End If

            If (.Columns.Contains("Type")) Then
                .Columns("Type").DisplayIndex = 2
            End If
        End With
        Dim bSearchBarNeedsColumns As Boolean = False
        ' The column count is used as a condition, so any nonzero count counts as True.
        If adgvAlarms.DisplayedColumnCount(True) Then
            'Only set the searchbar column comboBox items if they haven't already been set
            Try
                ' Item 1 of the search toolbar is the column drop-down; a single entry means the
                ' grid's columns have not yet been added. If the cast fails, the columns are set
                ' anyway.
                bSearchBarNeedsColumns = (DirectCast(AdvancedDataGridViewSearchToolBar1.Items(1), ToolStripComboBox).Items.Count = 1)
            Catch ex As Exception
                bSearchBarNeedsColumns = True
            End Try
            If (bSearchBarNeedsColumns = True) Then
                AdvancedDataGridViewSearchToolBar1.SuspendLayout()
                AdvancedDataGridViewSearchToolBar1.SetColumns(adgvAlarms.Columns)
                AdvancedDataGridViewSearchToolBar1.ResumeLayout()
            End If
            adgvAlarms.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Enables Acknowledge All only when at least one shown row is not acknowledged by this login,
    ''' stopping at the first such row. With no rows the button is disabled.
    ''' </summary>
    Private Sub SetAcknowledgeAll()
        Dim bAcknowledgedAll As Boolean = True

        For Each row As DataGridViewRow In adgvAlarms.Rows
            If (False = AlarmAcknowledgedByCurrentLogin(row)) Then
                bAcknowledgedAll = False
                Exit For
            End If
        Next

        tsbAcknowledgeAll.Enabled = Not bAcknowledgedAll
    End Sub

    Private Sub adgvAlarms_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles adgvAlarms.DataError
        Console.Write(sender)
    End Sub

    Public Delegate Sub AlarmEventDelegate(lst As List(Of AlarmActivityData))
    ''' <summary>
    ''' Adds pushed new alarms to the top of the current page. Called off the UI thread it queues
    ''' itself on the parent's thread and returns at once. Each alarm becomes a row with a
    ''' local-time Timestamp text and an Acknowledged value of "True" or "False".
    ''' </summary>
    Public Sub AlarmEventHandler(lst As List(Of AlarmActivityData))
        If (m_Parent.InvokeRequired) Then
            m_Parent.BeginInvoke(New AlarmEventDelegate(AddressOf AlarmEventHandler), lst)
        Else
            Try
                If (_dataTable Is Nothing OrElse _dataTable.Columns.Count < 1) Then
                    ' With no alarms shown yet the grid has no columns to take the rows, so it is read again.
                    RefreshAlarms(False)
                    Return
                End If

                m_bFillingLog = True
                Dim iCount As Integer = 0

                Dim iFirstDisplayedScrollingRowIndex As Integer = adgvAlarms.FirstDisplayedScrollingRowIndex
                Dim iSelectCount As Integer = adgvAlarms.SelectedRows.Count

                adgvAlarms.SuspendLayout()

                For Each ad As AlarmActivityData In lst
                    Dim myRow As DataRow
                    myRow = _dataTable.NewRow
                    myRow("id") = ad.id
                    myRow("Timestamp") = ad.timestamp.ToLocalTime().ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                    myRow("Source") = ad.source
                    myRow("Type") = ad.AlarmType
                    myRow("Description") = ad.description
                    myRow("Acknowledged") = IIf(ad.acknowledged = True, "True", "False")
                    ' Inserting at index 0 puts the newest alarm first; the rows go straight into
                    ' the bound table, with no new query.
                    _dataTable.Rows.InsertAt(myRow, 0)
                    iCount += 1
                Next

                adgvAlarms.ResumeLayout()
                adgvAlarms.ClearSelection()
                adgvAlarms.Refresh()

                ' When the where text refers to acknowledged_by, the new rows may not match it, so
                ' the page is reloaded from the query; otherwise only the Acknowledge All state is
                ' updated.
                If (BuildWhere(Nothing).Contains("acknowledged_by")) Then
                    RefreshAlarms(False)
                Else
                    SetAcknowledgeAll()
                End If
            Catch ex As Exception
                ' Failures are logged, not shown; the Finally block clears m_bFillingLog either
                ' way.
                DatabaseLogger.AddToDatabaseLog("Error Building Server Log Message: " + modGeneral.GetExceptionText(ex), LOG_TYPE.ERROR_LOG)
            Finally
                m_bFillingLog = False
            End Try
        End If
    End Sub

    Private Sub tsbSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        SaveFileDialog1.Title = "Save TypeOf CSV"
        SaveFileDialog1.Filter = "CSV Files(*.CSV)|*.CSV| All files (*.*)|*.*"
        If (SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            ExportGridDataToCSV(SaveFileDialog1.FileName, adgvAlarms)
        End If
    End Sub

    ''' <summary>
    ''' Writes the grid as CSV: a header line of column header texts, then one line per row with
    ''' every non-null value in double quotes and inner quotes doubled, so He said "hi" becomes "He
    ''' said ""hi""". Null cells leave an empty field. Columns follow the Columns collection order,
    ''' hidden ones included. The writer is opened before the Try, so a file that cannot be opened
    ''' throws to the caller; later errors close it, show a message and return False.
    ''' </summary>
    Public Function ExportGridDataToCSV(ByVal sFile As String, ByVal dgv As DataGridView) As Boolean
        Dim writer As New IO.StreamWriter(sFile)

        Try
            For Each column As DataGridViewColumn In dgv.Columns
                ' The last column is found by Index, so on-screen display order does not affect
                ' where lines end.
                If column.Index = dgv.Columns.Count - 1 Then
                    writer.WriteLine(column.HeaderText)
                Else
                    writer.Write(column.HeaderText + ",")
                End If
            Next

            If (dgv.Rows.Count > 0) Then
                For Each row As DataGridViewRow In dgv.Rows
                    For Each cell As DataGridViewCell In row.Cells
                        If cell.Value IsNot Nothing Then
                            writer.Write("""" & cell.Value.ToString().Replace("""", """""") & """")
                        End If
                        If (cell.OwningColumn.Index <> dgv.Columns.Count - 1) Then 'Not the last column, add comma
                            writer.Write(",")
                        End If
                    Next
                    writer.WriteLine()
                Next
            End If

            writer.Close()
            Return True
        Catch ex As Exception
            writer.Close()
            MsgBox("Error Creating .csv File: " & ex.Message)
            Return False
        End Try
    End Function

    Public Delegate Sub AlarmUpdatedDelegate(lst As List(Of AlarmActivityData))
    ''' <summary>
    ''' Applies pushed acknowledgement changes to rows already on screen, moving to the UI thread
    ''' first as AlarmEventHandler does. Nothing happens for a null or empty list or an empty grid.
    ''' A list longer than the page size is handled by a full refresh.
    ''' </summary>
    Public Sub AlarmsUpdated(lst As List(Of AlarmActivityData))
        If (m_Parent.InvokeRequired) Then
            m_Parent.BeginInvoke(New AlarmUpdatedDelegate(AddressOf AlarmsUpdated), lst)
        Else
            If (lst IsNot Nothing AndAlso lst.Count >= 1 AndAlso adgvAlarms.Rows.Count >= 1) Then
                Try
                    If (lst.Count > m_iPageSize) Then
                        RefreshAlarms(False)
                        Return
                    End If

                    Dim updateList As New List(Of AlarmActivityData)
                    Dim curRow As DataGridViewRow = Nothing
                    ' Maps alarm id to grid row; a missing id is stored as -1 and, for a repeated
                    ' id, the first row is kept.
                    Dim rowMap As New Dictionary(Of Integer, DataGridViewRow)

                    For Each row As DataGridViewRow In adgvAlarms.Rows
                        Dim iid As Integer = NullToInteger(row.DataBoundItem.Row("id"), -1)
                        If Not rowMap.ContainsKey(iid) Then
                            rowMap(iid) = row
                        End If
                    Next

                    adgvAlarms.SuspendLayout()
                    For Each ad As AlarmActivityData In lst
                        Dim bAcknowledged As Boolean = AlarmAcknowledgedByCurrentLogin(ad)
                        ' Alarms that are not on the current page are skipped.
                        If (rowMap.TryGetValue(ad.id, curRow)) Then
                            Dim dr = curRow.DataBoundItem.Row
                            ' The value is written only when it differs, so unchanged rows raise
                            ' no change events.
                            If (dr("Acknowledged") <> bAcknowledged) Then
                                dr("Acknowledged") = bAcknowledged
                            End If
                        End If
                    Next
                    adgvAlarms.ClearSelection()
                    adgvAlarms.ResumeLayout()

                    ' Same choice as in AlarmEventHandler: a where text involving acknowledged_by
                    ' needs a reload, because the changed rows may now fall outside it.
                    If (BuildWhere(Nothing).Contains("acknowledged_by")) Then
                        RefreshAlarms(False)
                    Else
                        SetAcknowledgeAll()
                    End If

                    If (updateList.Count > 0) Then
                        AlarmEventHandler(updateList)
                    End If
                Catch ex As Exception
                    DatabaseLogger.AddToDatabaseLog("Exception in AlarmsUpdated: " + modGeneral.GetExceptionText(ex), LOG_TYPE.ERROR_LOG, LOG_SOURCE.TLS)
                Finally
                    m_bFillingLog = False
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets m_iLastPage to the total divided by the page size, rounded up, and returns the rows to
    ''' skip. Example: 120 alarms at 50 per page give 3 pages, and page 3 skips 100. With one page
    ''' or none the page is forced to 1 and the offset is 0.
    ''' </summary>
    Private Function GetOffset(ByVal iTotal As Integer) As Integer
        Dim iOffset As Integer = 0
        m_iLastPage = Math.Ceiling(iTotal / m_iPageSize)

        If (m_iLastPage <= 1) Then
            m_iPageLocation = 1
            iOffset = 0
        Else
            iOffset = (m_iPageLocation - 1) * m_iPageSize
        End If

        Return iOffset
    End Function

    ''' <summary>
    ''' Lowercases the filter and rewrites an Acknowledged condition into acknowledged_by text tests
    ''' for the current login: True becomes not null AND containing ":login:", and False becomes
    ''' null OR not containing it.
    ''' </summary>
    Private Sub AddAcknowledgedFilter(ByRef filter As String)
        Dim sBool As String = filter.ToLower.Replace("([acknowledged] =", "").Replace(")", "")
        Dim bBool As Boolean = False
        Boolean.TryParse(sBool, bBool)
        filter = filter.ToLower.Replace(String.Format("([acknowledged] ={0}", If(bBool, "true", "false")), String.Format("(acknowledged_by IS {0}NULL {1} acknowledged_by {2} LIKE '%:{3}:%')", If(bBool, "NOT ", ""), If(bBool, "AND", "OR"), If(bBool, "", "NOT"), LoggedInUser.LoginID))


    End Sub
    ''' <summary>
    ''' Appends one group that ORs a LIKE test over each string column except acknowledged_by.
    ''' Example for the text door with Source and Description: "( ([Source] LIKE '%door%') OR
    ''' ([Description] LIKE '%door%'))". The trailing " OR " is trimmed. The Type term goes through
    ''' ReplaceEnumsInWhere, so a known type name becomes a source_type test, and an unknown one
    ''' returns "" and drops the term.
    ''' </summary>
    Private Sub ReplaceAllColumns(ByRef sWhere As String, ByRef sSearchText As String)
        If _dataTable IsNot Nothing AndAlso _dataTable.Columns.Count <> 0 Then
            sWhere &= "("
            For Each col As DataColumn In _dataTable.Columns
                If Not String.IsNullOrEmpty(col.ColumnName) _
                AndAlso col.DataType Is GetType(String) _
                AndAlso col.ColumnName <> "acknowledged_by" Then
                    Dim sCol As String = String.Format(" ([{0}] LIKE '%{1}%') OR ", col.ColumnName, sSearchText)
                    If col.ColumnName = "Type" Then sCol = ReplaceEnumsInWhere(sCol)
                    sWhere &= sCol
                End If
            Next
            If sWhere.EndsWith(" OR ") Then sWhere = sWhere.Substring(0, sWhere.Length - 4)
            sWhere &= ")"
        End If
    End Sub

    ' Map strings to integer enums in AlarmType
    Private Function MapToEnum(sVal As String) As Integer
        ' Percent signs and spaces are trimmed and the text is uppercased, so "%panic alarm%" maps
        ' to PanicAlarm. Several spellings share one type, and any other text gives -1.
        Select Case sVal.ToUpper().Trim("%"c).Trim()
            Case "RFID"
                Return AlarmActivityData.AlarmTypeEnum.RFID
            Case "MUSTER"
                Return AlarmActivityData.AlarmTypeEnum.MUSTER
            Case "DATA MANAGER", "DATA", "DM"
                Return AlarmActivityData.AlarmTypeEnum.DataManager
            Case "MUSTER CANCELLED"
                Return AlarmActivityData.AlarmTypeEnum.XPTagMUSTERCancelled
            Case "PANIC", "PANIC ALARM"
                Return AlarmActivityData.AlarmTypeEnum.PanicAlarm
            Case "HANDHELD", "OFFLINE", "XPID", "DEVICE"
                Return AlarmActivityData.AlarmTypeEnum.Handheld
            Case "BATTERY"
                Return AlarmActivityData.AlarmTypeEnum.Battery
            Case Else
                Return -1 'If String is invalid
        End Select
    End Function

    ''' <summary>
    ''' Rewrites a Type condition from names to numeric source_type values, both in the ByRef
    ''' argument and in the return value. Without [Type] it returns "" and leaves the argument
    ''' unchanged. Only the first IN match, or failing that the first LIKE match, is mapped;
    ''' String.Replace then swaps every identical copy of that text.
    ''' </summary>
    Private Function ReplaceEnumsInWhere(ByRef sWhere As String) As String
        Dim sOut As String = ""
        If Not sWhere.ToUpper().Contains("[TYPE]") Then Return ""

        ' Regular expression to match "[Type] IN (....)" - does not account for escapes, but we know this search doesn't ever need them
        Dim patternIN As String = "(\[Type\])\s+IN\s*\((.*?)\)"

        ' Regular expression to match "[Type] LIKE 'value'"
        Dim patternLIKE As String = "(\[Type\])\s+LIKE\s+'([^']+)'"

        Dim matchIN As Match = Regex.Match(sWhere, patternIN, RegexOptions.IgnoreCase)
        If matchIN.Success Then
            Dim sMatched As String = matchIN.Value
            ' Quotes are stripped before splitting on commas, so ('RFID', 'Battery') yields RFID
            ' and Battery, and any unknown name maps to -1 inside the IN list.
            Dim values As String() = matchIN.Groups(2).Value.Replace("""", "").Replace("'", "").Split(","c)

            Dim mappedValues As List(Of String) = values _
                                                .Select(Function(s) s.Trim()) _
                                                .Where(Function(s) Not String.IsNullOrWhiteSpace(s)) _
                                                .ToArray() _
                                                .Select(Function(v) MapToEnum(v).ToString()) _
                                                .ToList()
            Dim sReplace As String = "[source_type] IN (" & String.Join(", ", mappedValues) & ")"

            sOut = sWhere.Replace(sMatched, sReplace)
        Else
            ' Attempt to match and replace the "[Type] LIKE 'value'" pattern
            Dim matchLIKE As Match = Regex.Match(sWhere, patternLIKE, RegexOptions.IgnoreCase)

            If matchLIKE.Success Then
                Dim originalValue As String = matchLIKE.Value
                Dim value = matchLIKE.Groups(2).Value.Trim()
                Dim mappedValue As Integer = MapToEnum(value)

                ' An unknown LIKE value returns "" and leaves the argument unchanged, which lets
                ' ReplaceAllColumns drop the Type term.
                If mappedValue = -1 Then Return ""
                Dim replacementString As String = "[source_type] = " & mappedValue.ToString()
                sOut = sWhere.Replace(originalValue, replacementString)
            End If
        End If

        sWhere = sOut
        Return sOut
    End Function

    ''' <summary>
    ''' Builds the search-box clause from the event's column and value, or from toolbar items 1 and
    ''' 2 when there is no event. Blank text or the placeholder "Value for Search" gives "". A
    ''' missing event column means all columns.
    ''' </summary>
    Private Function BuildSearchWhere(ByVal sFilter As String, Optional ByVal e As AdvancedDataGridViewSearchToolBarSearchEventArgs = Nothing) As String
        Dim sWhere As String = ""
        Dim sSearchText As String = ""
        Dim sSearchColumn As String = ""

        ' Toolbar is just context aware
        If (e Is Nothing) Then
            sSearchText = AdvancedDataGridViewSearchToolBar1.Items(2).Text
            sSearchColumn = AdvancedDataGridViewSearchToolBar1.Items(1).Text
        Else
            sSearchText = e.ValueToSearch
            sSearchColumn = If(e.ColumnToSearch IsNot Nothing, e.ColumnToSearch.Name, "(All Columns)")
        End If

        If (String.IsNullOrWhiteSpace(sSearchText) OrElse sSearchText = "Value for Search") Then
            Return ""
        End If

        ' Single quotes are doubled so the text stays inside the quoted literal: O'Neil becomes
        ' O''Neil.
        sSearchText = sSearchText.Replace("'", "''")

        'everything is passed as type string, a little messy but works.
        If (sSearchColumn = "(All Columns)") Then
            ReplaceAllColumns(sWhere, sSearchText)
        Else
            ' The column name goes into brackets as given; "Description" is used only when the
            ' name is Nothing.
            sWhere &= String.Format(" ([{0}] Like '%{1}%') ", If(sSearchColumn, "Description"), sSearchText)
        End If

        Return sWhere
    End Function

    ''' <summary>
    ''' Rewrites grid filter timestamps for the database: the string conversion of Timestamp is
    ''' swapped for a 19-character text form, and each quoted M/d/yyyy h:mm:ss AM/PM value, with or
    ''' without % around it, is read as local time and replaced by its UTC text in yyyy-MM-dd
    ''' HH:mm:ss form. Example: 12:08:43 PM in a zone five hours behind UTC becomes 17:08:43 on the
    ''' same day.
    ''' </summary>
    Private Function ConvertFilterTimestamps(ByVal sWhere As String) As String
        Dim sOut As String = ""

        ' SQLite does not recognize the '7/13/2023 12:08:43 PM' format of conversion
        ' so just have to parse the exact string converted by regex.
        ' Local datetime is cast to a UTC string to match the SQL database
        sOut = sWhere.Replace("Convert([Timestamp], 'System.String')", "Convert(VARCHAR(19), Timestamp, 120)")

        'SQLite records datetime as UTC string, convert to UTC string for compare.
        Dim datetimePattern As String = "'(%?\d{1,2}/\d{1,2}/\d{4} \d{1,2}:\d{2}:\d{2} [AP]M%?)'"
        Dim regex As New Regex(datetimePattern)
        Dim matches As MatchCollection = regex.Matches(sOut)

        For Each match As Match In matches
            Dim originalValue As String = match.Groups(1).Value.Trim("%"c).Trim()

            ' The regex only checks the shape, so an impossible value such as 13/40 makes
            ' ParseExact throw, which ends up in RefreshAlarms' message box.
            Dim parsedFilterVal As DateTime = DateTime.ParseExact(originalValue, "M/d/yyyy h:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture)
            Dim localTimeZone As TimeZoneInfo = TimeZoneInfo.Local
            Dim utcDateTime As DateTime = TimeZoneInfo.ConvertTimeToUtc(parsedFilterVal, localTimeZone)
            Dim formattedUtcString As String = utcDateTime.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)

            ' Replace the original datetime format with the UTC format, and handle datetime string issues involving % chars from UI
            sOut = sOut.Replace("'" & originalValue & "'", "'" & formattedUtcString & "'")
            ' Both quoted forms are replaced, so wildcard percent signs around a matched time are
            ' dropped and the value is compared exactly.
            sOut = sOut.Replace("'%" & originalValue & "%'", "'" & formattedUtcString & "'")
        Next

        Return sOut
    End Function

    ''' <summary>
    ''' Any column filter change reloads from the query, since filtering is done by the database and
    ''' not on the bound table.
    ''' </summary>
    Private Sub HandleFilterChange() Handles adgvAlarms.FilterStringChanged
        Me.RefreshAlarms(False)
    End Sub

    ''' <summary>
    ''' Combines the grid filter, with its timestamps converted to UTC, and the search-box clause
    ''' joined by AND, then maps Type names to numbers across the whole text. Example: filter
    ''' "([Source] IN ('A'))" with search x on Description gives "([Source] IN ('A')) AND
    ''' ([Description] Like '%x%') ".
    ''' </summary>
    Private Function BuildWhere(Optional ByVal e As AdvancedDataGridViewSearchToolBarSearchEventArgs = Nothing) As String
        Dim sFilter = adgvAlarms.FilterString
        Dim sWhere As String = ""
        Dim sMasterSearch As String = ""
        Dim sSearchBox As String = ""

        If sFilter.Contains("Timestamp") Then
            ' Handle conversion of filter timestamps to proper format for UTC db
            Dim convertedTimes As String = ConvertFilterTimestamps(sFilter)
            sWhere &= convertedTimes
        Else
            sWhere &= sFilter
        End If

        ' Handle searchbox conditions here
        sSearchBox = BuildSearchWhere(sFilter, e)

        ' If sSearchBox is not empty, append it to sWhere
        If Not String.IsNullOrWhiteSpace(sSearchBox) Then
            If Not String.IsNullOrEmpty(sWhere) Then
                sWhere &= " AND "
            End If
            sWhere &= sSearchBox
        End If
        ' Called for its ByRef effect on sWhere; the return value is not needed here.
        ReplaceEnumsInWhere(sWhere)

        Return sWhere

    End Function
    Private Sub adgvAlarms_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles adgvAlarms.SelectionChanged
        If (m_bLoadingForm = False) Then
            DisplaySelectedAlarmRows()
        End If
    End Sub

    ''' <summary>
    ''' Fills the detail box with type, time, source and description for each selected row, using
    ''' localized labels and a blank line between entries. It stops at the first selected row whose
    ''' bound item gives no DataRow.
    ''' </summary>
    Private Sub DisplaySelectedAlarmRows()
        If adgvAlarms.SelectedRows.Count = 0 Then
            rtbAlarmData.Text = GetLocalizedResource("frmAlarms_No_Alarm_Data_to_display")
            Return
        End If
        rtbAlarmData.Text = ""

        For i As Integer = 0 To adgvAlarms.SelectedRows.Count - 1
            Dim oRow As Object = adgvAlarms.SelectedRows(i).DataBoundItem
            Dim dr As DataRow = Nothing
            Try
                dr = oRow.Row
            Catch ex As Exception
                Console.WriteLine("help")
            End Try
            If dr Is Nothing Then Exit For

            Dim data As String = CStr(dr("Description"))
            Dim sAlarmText As String = ""

            sAlarmText = sAlarmText & modFormsGlobalCalls.GetLocalizedResource("frmMain_9497_Type_") & dr("Type") & vbNewLine
            sAlarmText = sAlarmText & modFormsGlobalCalls.GetLocalizedResource("frmMain_9498_Time_") & dr("Timestamp") & vbNewLine
            sAlarmText = sAlarmText & (modFormsGlobalCalls.GetLocalizedResource("frmAlarms_Source") & dr("Source") & vbNewLine)
            sAlarmText = sAlarmText & modFormsGlobalCalls.GetLocalizedResource("frmMain_9499_Data_") & vbNewLine & data & vbNewLine

            rtbAlarmData.Text &= sAlarmText

            If (i < adgvAlarms.SelectedRows.Count - 1) Then
                rtbAlarmData.Text &= vbNewLine
            End If
        Next
    End Sub


    Private Sub btnSearchGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Starts again from page 1 so that a new search is not read at an offset taken from the
        ' old result.
        m_iPageLocation = 1
        Me.RefreshAlarms(False)
        adgvAlarms.ClearSelection()
    End Sub

    ''' <summary>
    ''' Shows "page of last" and enables the move buttons by position: with one page all four are
    ''' disabled and the grid is stretched to the navigator's bottom, page 1 disables First and
    ''' Previous, and the last page disables Last and Next.
    ''' </summary>
    Private Sub UpdateBindingNavigatorsWithLocalVariables()
        Me.BindingNavigatorPositionItem.Text = m_iPageLocation
        Me.BindingNavigatorCountItem.Text = "of " & m_iLastPage
        Me.BindingNavigatorPositionItem.Enabled = True

        If (m_iLastPage = 1) Then
            BindingNavigatorMoveFirstItem.Enabled = False
            BindingNavigatorMovePreviousItem.Enabled = False
            BindingNavigatorMoveLastItem.Enabled = False
            BindingNavigatorMoveNextItem.Enabled = False
            adgvAlarms.Height = bnRecords.Bottom

            If (m_iPageLocation = 1 AndAlso m_iLastPage = 1) Then
                m_iLastPage = 1
                Me.BindingNavigatorCountItem.Text = "of " & m_iLastPage
            End If
            ' first
        ElseIf (m_iPageLocation = 1) Then
            BindingNavigatorMoveFirstItem.Enabled = False
            BindingNavigatorMovePreviousItem.Enabled = False
            BindingNavigatorMoveLastItem.Enabled = True
            BindingNavigatorMoveNextItem.Enabled = True
            ' last
        ElseIf (m_iPageLocation = m_iLastPage) Then
            BindingNavigatorMoveFirstItem.Enabled = True
            BindingNavigatorMovePreviousItem.Enabled = True
            BindingNavigatorMoveLastItem.Enabled = False
            BindingNavigatorMoveNextItem.Enabled = False
            ' in the middle somewhere
        Else
            BindingNavigatorMoveFirstItem.Enabled = True
            BindingNavigatorMovePreviousItem.Enabled = True
            BindingNavigatorMoveLastItem.Enabled = True
            BindingNavigatorMoveNextItem.Enabled = True
        End If

        bnRecords.Enabled = True
    End Sub

    Private Sub BindingNavigatorMovePreviousItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorMovePreviousItem.Click
        ' Previous is disabled on page 1 by UpdateBindingNavigatorsWithLocalVariables, which keeps
        ' the page from going below 1.
        m_iPageLocation -= 1
        Me.RefreshAlarms(False)
    End Sub

    Private Sub BindingNavigatorMoveFirstItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorMoveFirstItem.Click
        m_iPageLocation = 1
        Me.RefreshAlarms(False)
    End Sub

    Private Sub BindingNavigatorMoveNextItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorMoveNextItem.Click
        m_iPageLocation += 1
        Me.RefreshAlarms(False)
    End Sub

    Private Sub BindingNavigatorMoveLastItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorMoveLastItem.Click
        ' m_iLastPage comes from the latest count, so this jumps to the last page as it stood at
        ' the previous refresh.
        m_iPageLocation = m_iLastPage
        Me.RefreshAlarms(False)
    End Sub

    ''' <summary>
    ''' After a Yes, asks the API to acknowledge every alarm and disables the button on success; the
    ''' grid rows are not changed here.
    ''' </summary>
    Private Sub tsbAcknowledgeAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbAcknowledgeAll.Click
        If (MsgBox("Set all Alarms to acknowledged?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
            Try
                Dim bSuccess As Boolean = m_iAPI.UpdateAlarms(True)

                If (bSuccess = True) Then
                    tsbAcknowledgeAll.Enabled = False
                End If
            Catch ex As Exception
                DatabaseLogger.AddToDatabaseLog(ex.Message, LOG_TYPE.ERROR_LOG)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' On a right click, counts the selected rows not yet acknowledged by this login and shows the
    ''' menu only if there is at least one. Three such rows label the item "Acknowledge Selected
    ''' (3)"; a single row shows no count.
    ''' </summary>
    Private Sub adgvAlarms_MouseClick(sender As Object, e As MouseEventArgs) Handles adgvAlarms.Click
        Dim bHasUnackRows As Boolean = False
        Dim iUnackRows As Integer = 0
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            For Each row In adgvAlarms.SelectedRows
                Try
                    If False = AlarmAcknowledgedByCurrentLogin(row) Then
                        bHasUnackRows = True
                        iUnackRows = iUnackRows + 1
                    End If
                Catch ex As Exception
                    DatabaseLogger.AddToDatabaseLog("Exception with alarm context menu: " + modGeneral.GetExceptionText(ex), LOG_TYPE.ERROR_LOG)
                End Try
            Next
            If bHasUnackRows Then
                m_rowMenuStrip.Items.Item(0).Text = "Acknowledge Selected" + If(iUnackRows > 1, String.Format(" ({0})", iUnackRows), "")
                m_rowMenuStrip.Show(adgvAlarms, e.Location)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts an AlarmActivityData, a grid row or a DataRow and checks whether acknowledged_by
    ''' contains ":login:". For a grid row, a True Acknowledged cell also counts, so local changes
    ''' made by AlarmsUpdated are honoured. Any other type gives False.
    ''' </summary>
    Private Function AlarmAcknowledgedByCurrentLogin(ByVal ad As Object) As Boolean
        Dim bAckByCurrentUser As Boolean = False
        If (TypeOf ad Is AlarmActivityData) Then
            bAckByCurrentUser = ad.acknowledged_by.Contains(String.Format(":{0}:", LoggedInUser.LoginID()))
        ElseIf TypeOf ad Is DataGridViewRow Then
            If (ad.DataBoundItem IsNot Nothing) Then
                bAckByCurrentUser = NullToString(ad.DataBoundItem.Row("acknowledged_by"), "").Contains(String.Format(":{0}:", LoggedInUser.LoginID())) OrElse (ad.databounditem.row.Table.columns.contains("Acknowledged") AndAlso ad.databounditem.row("Acknowledged") = True)
            End If
        ElseIf (TypeOf ad Is DataRow) Then
            bAckByCurrentUser = NullToString(ad("acknowledged_by"), "").Contains(String.Format(":{0}:", LoggedInUser.LoginID()))
        End If

        Return bAckByCurrentUser

    End Function

    ''' <summary>
    ''' Sends the ids of the selected rows not yet acknowledged by this login in one UpdateAlarms
    ''' call; a row with no id is sent as -1. Nothing is sent when every selected row is already
    ''' acknowledged.
    ''' </summary>
    Private Sub SelectRowMenuItem_Click(sender As Object, e As EventArgs)
        Try
            Dim updateRowList As List(Of Integer) = New List(Of Integer)
            For Each row In adgvAlarms.SelectedRows
                If (False = AlarmAcknowledgedByCurrentLogin(row)) Then
                    updateRowList.Add((NullToInteger(row.DataBoundItem.Row("id"), -1)))
                End If
            Next
            If (updateRowList.Count > 0) Then
                m_iAPI.UpdateAlarms(True, updateRowList)
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog(ex.Message, LOG_TYPE.ERROR_LOG)
        End Try


    End Sub

    ''' <summary>
    ''' Runs on any toolbar text change but only acts once the search box is empty, reloading page 1
    ''' without the search clause.
    ''' </summary>
    Private Sub HandleSearchClear(sender As Object, e As EventArgs) Handles AdvancedDataGridViewSearchToolBar1.TextChanged
        If (Not m_bLoadingForm AndAlso Not m_bFillingLog) Then
            If (AdvancedDataGridViewSearchToolBar1.Items(2).Text = "") Then
                m_iPageLocation = 1
                RefreshAlarms(False)
            End If
        End If
    End Sub

    Private Sub AdvancedDataGridViewSearchToolBar1_Search(sender As Object, e As AdvancedDataGridViewSearchToolBarSearchEventArgs) Handles AdvancedDataGridViewSearchToolBar1.Search
        ' Passing the event arguments makes BuildSearchWhere use the searched column and value
        ' rather than reading the toolbar items.
        RefreshAlarms(False, e)
    End Sub
    Private Sub adgvAlarms_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles adgvAlarms.CellContentClick
        ' Clicking the Acknowledged cell of an unacknowledged row acknowledges that alarm alone;
        ' clicking an acknowledged one does nothing, so this never removes an acknowledgement.
        If e IsNot Nothing AndAlso Not m_bFillingLog AndAlso Not m_bLoadingForm AndAlso (e.RowIndex >= 0) AndAlso adgvAlarms.Columns(e.ColumnIndex).Name = "Acknowledged" Then
            Dim row As DataGridViewRow = adgvAlarms.Rows(e.RowIndex)
            Dim bAck As Boolean = Convert.ToBoolean(row.Cells("Acknowledged").Value)
            If bAck = False Then
                Dim ids As List(Of Integer) = New List(Of Integer) From {modGeneral.NullToInteger(row.DataBoundItem.Row("id"), -1)}
                ' Skips rows whose id is missing, which NullToInteger returns as -1.
                If (ids.Count > 0) AndAlso ids(0) > 0 Then
                    m_iAPI.UpdateAlarms(Not bAck, ids)
                End If
            End If
        End If
    End Sub
    Private Sub tsbRefresh_Click(sender As Object, e As EventArgs) Handles tsbRefresh.Click
        If (m_bLoadingForm = False AndAlso m_bFillingLog = False) Then
            m_iPageLocation = 1
            RefreshAlarms(False)
        End If
    End Sub
    Public Sub CalculatePageSizeOnResize(sender As Object, e As EventArgs)
        ' Only resizes made on the first page and outside a refresh change the page size, so the
        ' offset of a later page is left alone. A failed calculation (-1) or an unchanged size
        ' causes no reload.
        If (m_bLoadingForm = False AndAlso m_bFillingLog = False AndAlso m_iPageLocation <= 1) Then
            Dim iPageSize As Integer = CalculatePageSize()
            If iPageSize >= 0 AndAlso iPageSize <> m_iPageSize Then
                m_iPageSize = iPageSize
                RefreshAlarms(False)
            End If
        End If
    End Sub


    Private Sub tsbClearFilter_Click(sender As Object, e As EventArgs) Handles tsbClearFilter.Click
        If (m_bLoadingForm = False AndAlso m_bFillingLog = False) Then
            ' Item 2 of the search toolbar is the search text box.
            AdvancedDataGridViewSearchToolBar1.Items(2).Text = ""

            adgvAlarms.CleanFilterAndSort()
            ' True makes RefreshAlarms ignore any filter text left over while the grid clears its
            ' own.
            RefreshAlarms(True)
        End If
    End Sub

    Private Sub SetShowAcknowledgedButton()
        ' The button shows the mode a click switches to, not the current one.
        If m_bOnlyUnacknowledged Then
            tsbShowUnack.Image = My.Resources.Resources.history
            tsbShowUnack.Text = "Show All"
        Else
            tsbShowUnack.Image = My.Resources.Resources.defects
            tsbShowUnack.Text = "Show Unacknowledged"
        End If
    End Sub

    Private Sub tsbShowUnack_Click(sender As Object, e As EventArgs) Handles tsbShowUnack.Click
        If (m_bLoadingForm = False AndAlso m_bFillingLog = False) Then
            m_bOnlyUnacknowledged = Not m_bOnlyUnacknowledged
            ' The page count differs between the two modes, so the view starts again from page 1.
            m_iPageLocation = 1
            RefreshAlarms(False)
        End If
    End Sub

End Class
