' Edits one access group: its name, its default and reader-login flags, and three sets of links
' that tie the group to readers, zones and holidays, each link optionally limited by a timezone.
' LoadFormData fills the inherited reader, timezone, zone and holiday caches in parallel.
' ClearFields rebuilds the picker listboxes from those caches, and LoadRecord calls ClearFields
' and then shows the record's existing links, so the caches need loading before a record is shown.
' The add and remove handlers keep three things in step: a visible "selected" listbox, a per-type
' link list and m_lstGroupDependencies; removed links are also queued in the inherited
' DependenciesRemoved. GetData writes the form back into the held GroupData, and getDependencyList
' stamps the saved group's id onto every link.
Imports System.ComponentModel
Imports Ralvaria.Forms
Imports Ralvaria.Models
Imports Ralvaria.Utilities.Logging
Imports XPressEntry
Public Class frmGroups
    Inherits frmBase

#Region "Dependencies"
    ''' <summary>
    ''' Reader links assigned to the group, both those loaded from the record and those added in
    ''' this session; the reader add and remove handlers change this list together with
    ''' m_lstGroupDependencies.
    ''' </summary>
    Dim m_lstGroupReadersSelected As New List(Of BaseData)
    ''' <summary>
    ''' Zone links assigned to the group; they change together with m_lstGroupDependencies and with
    ''' the zone picker, which hides a zone once it is assigned.
    ''' </summary>
    Dim m_lstGroupZonesSelected As New List(Of BaseData)
    ''' <summary>
    ''' Holiday links assigned to the group; holidays stay in their picker after being assigned,
    ''' unlike zones.
    ''' </summary>
    Dim m_lstGroupHolidaysSelected As New List(Of BaseData)
    ''' <summary>
    ''' Links that go out with the group. The fill methods append whole per-type lists to it, each
    ''' add handler appends the new link, and each remove handler takes the link out.
    ''' getDependencyList hands this same list to the caller.
    ''' </summary>
    Dim m_lstGroupDependencies As New List(Of BaseData)
    ''' <summary>
    ''' The record being edited. ClearFields replaces it with a new GroupData and LoadRecord with
    ''' the loaded one; GetData writes into this instance and returns it, and loaded listbox rows
    ''' carry it as their data.
    ''' </summary>
    Dim m_groupData As GroupData = Nothing

#End Region

    Public Sub New(ByVal api As IXPressEntryAPI, ByVal thisParentForm As frmAddEditInfo, ByVal settings As System.Configuration.ApplicationSettingsBase)
        MyBase.New(api, thisParentForm, settings)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub ClearFields()
        ' -1 marks an unsaved group. Links added before the first save copy it into group_id, so
        ' they hold -1 until getDependencyList stamps the real id, for example -1 becoming 42.
        Me.m_ID = -1
        Me.m_groupData = New GroupData()
        Me.txtGroupName.Text = ""
        Me.chkGroupIsDefault.Checked = False
        ' LoadRecord locks this checkbox for deleted records, so each reset unlocks it again.
        chkGroupIsDefault.Enabled = True
        Me.chkGroupAllowsReaderLogin.Checked = False
        Me.lstGroupsReaders.Items.Clear()
        Me.lstGroupsHolidaysTimezones.Items.Clear()
        Me.lstGroupsReadersTimezones.Items.Clear()
        Me.lstGroupsZonesTimezones.Items.Clear()

        ' The pickers must be emptied here because LoadListsNotSelected below only appends;
        ' without this, each reset would list every reader, zone and holiday one more time.
        Me.lstGroupsZonesNotSelected.Items.Clear()
        Me.lstGroupsHolidaysNotSelected.Items.Clear()
        Me.lstGroupsReadersSelected.Items.Clear()
        Me.lstGroupsHolidaysSelected.Items.Clear()
        Me.lstGroupsZonesSelected.Items.Clear()

        ' Only the lists are emptied; the list objects stay the same, so anything holding a
        ' reference to them sees the clear.
        If Not m_lstGroupReadersSelected Is Nothing Then
            m_lstGroupReadersSelected.Clear()
        End If
        If Not m_lstGroupZonesSelected Is Nothing Then
            m_lstGroupZonesSelected.Clear()
        End If
        If Not m_lstGroupHolidaysSelected Is Nothing Then
            m_lstGroupHolidaysSelected.Clear()
        End If
        If Not m_lstGroupDependencies Is Nothing Then
            m_lstGroupDependencies.Clear()
        End If

        ' Removals queued while editing the previous record are dropped, so they are not sent
        ' again with the next record.
        If Not DependenciesRemoved Is Nothing Then
            DependenciesRemoved.Clear()
        End If
        Dim sErr As String = ""
        ' Refills every picker from the cached lookup lists, so after a reset every reader, zone
        ' and holiday can be chosen again.
        LoadListsNotSelected(sErr)
    End Sub

    Public Overrides Sub SetFocus()
        txtGroupName.Focus()
    End Sub

    ''' <summary>
    ''' Sets group_id on each link to parentId, choosing the link class by its exact runtime type,
    ''' and returns the same list it changed. A Nothing or empty list is returned untouched.
    ''' Example: a zone link added while m_ID was -1 leaves with group_id 42 when parentId is 42. A
    ''' link of any other type keeps its group_id.
    ''' </summary>
    Public Overrides Function getDependencyList(parentId As Integer) As List(Of BaseData)
        Try
            If m_lstGroupDependencies Is Nothing OrElse m_lstGroupDependencies.Count = 0 Then
                Return m_lstGroupDependencies
            End If

            For Each bd In m_lstGroupDependencies
                Dim dataType As Type = bd.GetType()

                If dataType = GetTypeFromApplicationDataType(modXPEModelDataTypes.ApplicationDataTypes.GroupUser) Then
                    TryCast(bd, GroupUserData).group_id = parentId
                ElseIf dataType = GetTypeFromApplicationDataType(modXPEModelDataTypes.ApplicationDataTypes.GroupReaders) Then
                    TryCast(bd, GroupReaderData).group_id = parentId
                ElseIf dataType = GetTypeFromApplicationDataType(modXPEModelDataTypes.ApplicationDataTypes.GroupZones) Then
                    TryCast(bd, GroupZoneData).group_id = parentId
                ElseIf dataType = GetTypeFromApplicationDataType(modXPEModelDataTypes.ApplicationDataTypes.GroupHolidays) Then
                    TryCast(bd, GroupHolidayData).group_id = parentId
                End If
            Next
        Catch ex As Exception
            ' An exception is logged and not raised again; the list is still returned below, and
            ' links after the failing one keep their old group_id.
            DatabaseLogger.AddToDatabaseLog("Error in assigning parent_id to dependencies " + ex.Message(), LOG_TYPE.error, LOG_SOURCE.system)
        End Try
        Return m_lstGroupDependencies
    End Function

    ''' <summary>
    ''' Loads readers, timezones, zones and holidays in parallel. A failing load goes through onError,
    ''' which logs it and sets the result to failed. A key missing from the result leaves that
    ''' cached list as it was. Each call also appends another txtGroupName entry to
    ''' m_lstControlsToValidate.
    ''' </summary>
    Public Overrides Async Function LoadFormData(opContext As OperationContextCollection) As Task(Of ErrorResult)
        ' The onError lambda captures these two locals. If it runs more than once, sErr keeps only
        ' the last message, while bSuccess stays False.
        Dim bSuccess As Boolean = True
        Dim sErr As String = ""
        Dim onError As New Action(Of Exception, String)(
            Sub(ex, context)
                DatabaseLogger.AddToDatabaseLog($"Error loading group form data: {ex.Message}",
                                                LOG_TYPE.error, LOG_SOURCE.system)
                sErr = ex.Message
                bSuccess = False
            End Sub)

        Try
            ' The helper passes an operation id to each factory and returns results keyed by these
            ' names; the keys read below must match these strings exactly.
            Dim lData = Await AsyncClientHelpers.ExecuteParallelNamedAsync(Of List(Of BaseData))(
                opContext,
                New Dictionary(Of String, Func(Of Guid, Task(Of List(Of BaseData)))) From {
                {"Readers", Function(opId) GetListAsync(modXPEModelDataTypes.ApplicationDataTypes.reader, "", opId)},
                {"Timezones", Function(opId) GetListAsync(modXPEModelDataTypes.ApplicationDataTypes.timezone, "", opId)},
                {"Zones", Function(opId) GetListAsync(modXPEModelDataTypes.ApplicationDataTypes.zone, "", opId)},
                {"Holidays", Function(opId) GetListAsync(modXPEModelDataTypes.ApplicationDataTypes.holiday, "", opId)}
            },
                onError,
                "Loading group form data"
            )
            ' A Nothing result, or a missing key, leaves the matching cache as it was, which may
            ' be from an earlier load or still Nothing.
            If lData IsNot Nothing Then
                If lData.ContainsKey("Readers") Then
                    m_lstReaders = lData("Readers")
                End If
                If lData.ContainsKey("Timezones") Then
                    m_lstTimezones = lData("Timezones")
                End If
                If lData.ContainsKey("Zones") Then
                    m_lstZones = lData("Zones")
                End If
                If lData.ContainsKey("Holidays") Then
                    m_lstHolidays = lData("Holidays")
                End If

            End If
        Catch ex As Exception
            ' An exception thrown by the helper itself, rather than one routed through onError, is
            ' reported the same way but not logged here.
            bSuccess = False
            sErr = ex.Message
        End Try


        'At the end, assign the things that we want to validate
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtGroupName, lblGroupName))
        ' The caller gets the failure through the returned ErrorResult; nothing is raised from
        ' here.
        Return New ErrorResult(bSuccess, sErr)
    End Function

    Public Overrides Function LoadRecord(ByVal bd As BaseData, ByRef sErr As String) As Boolean
        Dim bSuccess As Boolean = True
        Try
            ' ClearFields must run first. It replaces m_groupData and m_ID and refills the
            ' pickers, so the assignments below would be lost if it ran after them.
            Me.ClearFields()
            ' DirectCast throws on a record that is not a GroupData; the Catch turns that into
            ' False with the message in sErr.
            Me.m_groupData = DirectCast(bd, GroupData)
            Me.m_ID = bd.id

            Me.txtGroupName.Text = Me.m_groupData.name
            Me.chkGroupIsDefault.Checked = Me.m_groupData.is_default
            Me.chkGroupAllowsReaderLogin.Checked = Me.m_groupData.allows_reader_login

            ' With no dependencies the three per-type lists stay empty, and the fill calls below
            ' add nothing.
            If Me.m_groupData.lstDependencies Is Nothing OrElse
                        Me.m_groupData.lstDependencies.Count <= 0 Then
                'Do nothing
            Else
                FillListsFromDependencies(Me.m_groupData.lstDependencies)
            End If
            ' A record with deleted_at set keeps its default flag locked.
            If Me.m_groupData.deleted_at IsNot Nothing Then
                chkGroupIsDefault.Enabled = False
            End If
            ' These calls must come after ClearFields and after m_groupData is set. The zone fill
            ' removes entries from the zone picker that ClearFields just filled, and each row
            ' carries m_groupData.
            Me.fillGroupReadersSelected()
            Me.fillGroupZonesSelected()
            Me.fillGroupHolidaysSelected()
        Catch ex As Exception
            sErr = ex.Message
            bSuccess = False
        End Try
        Return bSuccess
    End Function

    ''' <summary>
    ''' Sorts the record's dependencies by the exact runtime type of their data into the reader,
    ''' zone and holiday lists. Data of any other type is skipped here and reaches
    ''' m_lstGroupDependencies through none of the fill methods.
    ''' </summary>
    Private Sub FillListsFromDependencies(ByVal lstDependencies As List(Of BaseDataDependency))
        For Each bdd In lstDependencies
            Dim dataType As Type = bdd.data.GetType()

            If dataType = GetTypeFromApplicationDataType(modXPEModelDataTypes.ApplicationDataTypes.GroupReaders) Then
                m_lstGroupReadersSelected.Add(bdd.data)
            ElseIf dataType = GetTypeFromApplicationDataType(modXPEModelDataTypes.ApplicationDataTypes.GroupZones) Then
                m_lstGroupZonesSelected.Add(bdd.data)
            ElseIf dataType = GetTypeFromApplicationDataType(modXPEModelDataTypes.ApplicationDataTypes.GroupHolidays) Then
                m_lstGroupHolidaysSelected.Add(bdd.data)
            End If
        Next
    End Sub

    'Updates the Readers Assigned listbox
    Sub fillGroupReadersSelected()
        ' For each reader link, the display name comes from the cached readers list, with the
        ' timezone name added only when timezone_id is above 0 and found, for example "Lobby
        ' (Weekdays)". A link whose reader is not cached gets no row, but the AddRange below still
        ' adds every link. Calling this twice without ClearFields would add the links twice.
        If Not m_lstGroupReadersSelected Is Nothing AndAlso m_lstGroupReadersSelected.Count > 0 Then
            Dim sDisplay As String = ""
            Me.lstGroupsReadersSelected.BeginUpdate()
            For Each r In m_lstGroupReadersSelected
                Dim gReader As GroupReaderData = DirectCast(r, GroupReaderData)
                ' Find returns Nothing when no id matches, and DirectCast passes Nothing through,
                ' so the check below handles a reader missing from the cache. The cache being
                ' Nothing would throw instead.
                Dim reader As ReaderData = DirectCast(Me.m_lstReaders.Find(Function(ByVal _reader As BaseData)
                                                                               Return _reader.id = gReader.reader_id
                                                                           End Function), ReaderData)
                If Not reader Is Nothing Then

                    sDisplay = reader.name
                    If gReader.timezone_id > 0 Then
                        Dim tz As TimezoneData = DirectCast(Me.m_lstTimezones.Find(Function(ByVal _tz As BaseData)
                                                                                       Return _tz.id = gReader.timezone_id
                                                                                   End Function), TimezoneData)
                        If tz IsNot Nothing Then sDisplay &= " (" & tz.name & ")"
                    End If
                    ' The row carries the entry's id; the remove handlers match rows back to
                    ' entries by this id, and new rows (id -1) by the entry they carry.
                    Me.lstGroupsReadersSelected.Items.Add(New ItemWithIDAndBaseData(sDisplay, gReader.id, m_groupData))
                End If
            Next
            ' EndUpdate pairs with BeginUpdate above, so the listbox redraws once after all rows
            ' are added instead of once per row.
            Me.lstGroupsReadersSelected.EndUpdate()
            'add group readers selected to dependency list so that they get deleted
            'if group is deleted
            m_lstGroupDependencies.AddRange(m_lstGroupReadersSelected)
        End If
    End Sub


    'Updates the Zones Assigned listbox and removes Zones Assigned from the Zones listbox
    Sub fillGroupZonesSelected()
        ' Same as the reader fill, and each assigned zone is also removed from the zone picker. If
        ' zone 7 is linked twice with different timezones, the first link removes it from the
        ' picker and the second finds index -1 and skips the removal.
        If Not m_lstGroupZonesSelected Is Nothing AndAlso m_lstGroupZonesSelected.Count > 0 Then
            Dim sDisplay As String = ""
            Me.lstGroupsZonesSelected.BeginUpdate()
            Me.lstGroupsZonesNotSelected.BeginUpdate()
            For Each z In m_lstGroupZonesSelected
                Dim gZone As GroupZoneData = DirectCast(z, GroupZoneData)
                Dim zone As ZoneData = DirectCast(Me.m_lstZones.Find(Function(ByVal _zone As BaseData)
                                                                         Return _zone.id = gZone.zone_id
                                                                     End Function), ZoneData)
                If Not zone Is Nothing Then
                    ' Index of the zone in the picker, matched through
                    ' ListItemWithID.GetListIdIndex; -1 means the zone is not listed there.
                    Dim idx As Integer
                    sDisplay = zone.name
                    If gZone.timezone_id > 0 Then
                        Dim tz As TimezoneData = DirectCast(Me.m_lstTimezones.Find(Function(ByVal _tz As BaseData)
                                                                                       Return _tz.id = gZone.timezone_id
                                                                                   End Function), TimezoneData)
                        If tz IsNot Nothing Then sDisplay &= " (" & tz.name & ")"
                    End If
                    ' Loaded rows carry their link id and m_groupData, not the link itself, so the
                    ' remove handlers find these links by id.
                    Me.lstGroupsZonesSelected.Items.Add(New ItemWithIDAndBaseData(sDisplay, gZone.id, m_groupData))

                    'This finds out if the zone is there in Not selected, only in those cases it will remove from the list

                    idx = ListItemWithID.GetListIdIndex(New ListItemWithID(zone.name, zone.id), Me.lstGroupsZonesNotSelected)
                    If idx > -1 Then
                        Me.lstGroupsZonesNotSelected.Items.RemoveAt(idx)
                    End If

                End If
            Next
            Me.lstGroupsZonesNotSelected.EndUpdate()
            Me.lstGroupsZonesSelected.EndUpdate()
            'add group zones selected to dependency list so that they get deleted
            'if group is deleted
            m_lstGroupDependencies.AddRange(m_lstGroupZonesSelected)
        End If
    End Sub


    'Updates the Holidays Assigned listbox
    Sub fillGroupHolidaysSelected()
        ' Same as the reader fill; assigned holidays are not taken out of the holiday picker.
        If Not m_lstGroupHolidaysSelected Is Nothing AndAlso m_lstGroupHolidaysSelected.Count > 0 Then

            Dim sDisplay As String = ""
            Me.lstGroupsHolidaysSelected.BeginUpdate()
            For Each hld In m_lstGroupHolidaysSelected
                Dim gHoliday As GroupHolidayData = DirectCast(hld, GroupHolidayData)
                Dim holiday As HolidayData = DirectCast(Me.m_lstHolidays.Find(Function(ByVal _hld As BaseData)
                                                                                  Return _hld.id = gHoliday.holiday_id
                                                                              End Function), HolidayData)
                If Not holiday Is Nothing Then
                    sDisplay = holiday.name
                    If gHoliday.timezone_id > 0 Then
                        Dim tz As TimezoneData = DirectCast(Me.m_lstTimezones.Find(Function(ByVal _tz As BaseData)
                                                                                       Return _tz.id = gHoliday.timezone_id
                                                                                   End Function), TimezoneData)
                        If tz IsNot Nothing Then sDisplay &= " (" & tz.name & ")"
                    End If
                    Me.lstGroupsHolidaysSelected.Items.Add(New ItemWithIDAndBaseData(sDisplay, gHoliday.id, m_groupData))
                End If
            Next
            Me.lstGroupsHolidaysSelected.EndUpdate()
            'add group holidays selected to dependency list so that they get deleted
            'if group is deleted
            m_lstGroupDependencies.AddRange(m_lstGroupHolidaysSelected)
        End If

    End Sub

    ''' <summary>
    ''' Only the three edited fields are written back, into the same instance that was loaded or
    ''' created. The links are collected separately through getDependencyList.
    ''' </summary>
    Public Overrides Function GetData() As BaseData
        Me.m_groupData.name = Me.txtGroupName.Text
        Me.m_groupData.is_default = Me.chkGroupIsDefault.Checked
        Me.m_groupData.allows_reader_login = Me.chkGroupAllowsReaderLogin.Checked
        Return Me.m_groupData
    End Function

    ''' <summary>
    ''' Checks in order: name length (at most 255) returns at once on failure, then the controls
    ''' registered in m_lstControlsToValidate, then duplicate names among groups. The duplicate
    ''' check runs only when the earlier checks pass, and it gets the held record along with the
    ''' typed name.
    ''' </summary>
    Public Overrides Function VerifyGoodData(ByRef sErr As String) As Boolean
        'Make sure no blank data exists and we have good data
        If Not VerifyNameLength("Group", Me.txtGroupName, sErr, 255) Then
            Return False
        End If

        Dim bSuccess As Boolean = VerifyData(m_lstControlsToValidate, sErr)

        'Make sure it doesn't already exist
        If bSuccess Then
            bSuccess = VerifyDuplicate(Me.m_groupData, modXPEModelDataTypes.ApplicationDataTypes.groups, "name", Me.txtGroupName.Text, sErr)
        End If

        Return bSuccess
    End Function

    Public Overrides Function GetApplicationDataType() As modXPEModelDataTypes.ApplicationDataTypes
        Return modXPEModelDataTypes.ApplicationDataTypes.groups
    End Function

    Public Overrides Function GetDataTypeName() As String
        Return "Groups"
    End Function

    ''' <summary>
    ''' Appends one ListItemWithID per cached entry to each picker, skipping any cache that is
    ''' Nothing or empty. The single timezone cache fills all three timezone pickers. Callers clear
    ''' the pickers first, because this never clears. Each For Each casts its element to the named
    ''' data type, so an element of another type throws InvalidCastException.
    ''' </summary>
    Sub LoadListsNotSelected(ByRef sErr As String)
        If Not Me.m_lstReaders Is Nothing AndAlso Me.m_lstReaders.Count > 0 Then
            Me.lstGroupsReaders.BeginUpdate()
            For Each reader As ReaderData In Me.m_lstReaders
                Me.lstGroupsReaders.Items.Add(New ListItemWithID(reader.name, reader.id))
            Next
            Me.lstGroupsReaders.EndUpdate()
        End If
        If Not Me.m_lstTimezones Is Nothing AndAlso Me.m_lstTimezones.Count > 0 Then
            Me.lstGroupsHolidaysTimezones.BeginUpdate()
            Me.lstGroupsReadersTimezones.BeginUpdate()
            Me.lstGroupsZonesTimezones.BeginUpdate()
            For Each tz As TimezoneData In Me.m_lstTimezones
                Me.lstGroupsHolidaysTimezones.Items.Add(New ListItemWithID(tz.name, tz.id))
                Me.lstGroupsReadersTimezones.Items.Add(New ListItemWithID(tz.name, tz.id))
                Me.lstGroupsZonesTimezones.Items.Add(New ListItemWithID(tz.name, tz.id))
            Next
            Me.lstGroupsHolidaysTimezones.EndUpdate()
            Me.lstGroupsReadersTimezones.EndUpdate()
            Me.lstGroupsZonesTimezones.EndUpdate()
        End If
        If Not Me.m_lstZones Is Nothing AndAlso Me.m_lstZones.Count > 0 Then
            Me.lstGroupsZonesNotSelected.BeginUpdate()
            For Each zone As ZoneData In Me.m_lstZones
                Me.lstGroupsZonesNotSelected.Items.Add(New ListItemWithID(zone.name, zone.id))
            Next
            Me.lstGroupsZonesNotSelected.EndUpdate()
        End If
        If Not Me.m_lstHolidays Is Nothing AndAlso Me.m_lstHolidays.Count > 0 Then
            Me.lstGroupsHolidaysNotSelected.BeginUpdate()
            For Each holiday As HolidayData In Me.m_lstHolidays
                Me.lstGroupsHolidaysNotSelected.Items.Add(New ListItemWithID(holiday.name, holiday.id))
            Next
            Me.lstGroupsHolidaysNotSelected.EndUpdate()
        End If
    End Sub

    Private Sub frmGroups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs once when the form loads. The list handlers below also call RecordIsDirtySub
        ' themselves after each change.
        AddSetRecordDirtyHandlers(TableLayoutPanel3)
    End Sub

    ''' <summary>
    ''' Creates a reader link for each selected reader, applying the one selected timezone, if any,
    ''' to all of them. A timezone with ID above -1 counts as a match only with a link for the same
    ''' reader and timezone; with no timezone, any link for that reader blocks the add. Example:
    ''' with reader 5 linked under timezone 2, adding reader 5 under timezone 3 makes a new link,
    ''' while adding it with no timezone makes nothing.
    ''' </summary>
    Private Sub btnGroupsReadersAdd_Click(sender As Object, e As EventArgs) Handles btnGroupsReadersAdd.Click
        Try
            If Me.lstGroupsReaders.SelectedIndex > -1 Then
                For Each reader As ListItemWithID In Me.lstGroupsReaders.SelectedItems
                    Dim tz As ListItemWithID = Nothing
                    If Me.lstGroupsReadersTimezones.SelectedIndex > -1 Then
                        tz = DirectCast(Me.lstGroupsReadersTimezones.SelectedItem, ListItemWithID)
                    End If
                    Dim existing As GroupReaderData = DirectCast(m_lstGroupReadersSelected.Find(Function(ByVal gReader As BaseData)
                                                                                                    If Not tz Is Nothing AndAlso tz.ID > -1 Then
                                                                                                        Return TryCast(gReader, GroupReaderData).reader_id = reader.ID AndAlso TryCast(gReader, GroupReaderData).timezone_id = tz.ID
                                                                                                    Else
                                                                                                        Return TryCast(gReader, GroupReaderData).reader_id = reader.ID
                                                                                                    End If
                                                                                                End Function), GroupReaderData)
                    If existing Is Nothing Then
                        existing = New GroupReaderData()
                        existing.group_id = Me.m_ID
                        Dim sDisplay As String = reader.Value
                        existing.reader_id = reader.ID
                        If Not tz Is Nothing AndAlso tz.ID > -1 Then
                            existing.timezone_id = tz.ID
                            sDisplay &= " (" & tz.Value & ")"
                        End If
                        ' A new row carries id -1 and the link object itself, so removing it
                        ' matches by reference until the link is saved.
                        Me.lstGroupsReadersSelected.Items.Add(New ItemWithIDAndBaseData(sDisplay, -1, existing))
                        Me.m_lstGroupReadersSelected.Add(existing)
                        Me.m_lstGroupDependencies.Add(existing)
                    End If
                Next
                ' Marks the record dirty even when every selected reader was already linked.
                Me.RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Error in adding readers : " + ex.Message(), LOG_TYPE.error, LOG_SOURCE.system)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the reader add, then removes every selected zone from the picker, including ones
    ''' skipped because a matching link already existed.
    ''' </summary>
    Private Sub btnGroupsZonesSelectOne_Click(sender As Object, e As EventArgs) Handles btnGroupsZonesSelectOne.Click
        Try
            If Me.lstGroupsZonesNotSelected.SelectedIndex > -1 Then
                For Each zone As ListItemWithID In Me.lstGroupsZonesNotSelected.SelectedItems
                    Dim tz As ListItemWithID = Nothing
                    If Me.lstGroupsZonesTimezones.SelectedIndex > -1 Then
                        tz = DirectCast(Me.lstGroupsZonesTimezones.SelectedItem, ListItemWithID)
                    End If
                    Dim existing As GroupZoneData = DirectCast(m_lstGroupZonesSelected.Find(Function(ByVal gZone As BaseData)
                                                                                                If Not tz Is Nothing AndAlso tz.ID > -1 Then
                                                                                                    Return TryCast(gZone, GroupZoneData).zone_id = zone.ID AndAlso TryCast(gZone, GroupZoneData).timezone_id = tz.ID
                                                                                                Else
                                                                                                    Return TryCast(gZone, GroupZoneData).zone_id = zone.ID
                                                                                                End If
                                                                                            End Function), GroupZoneData)
                    If existing Is Nothing Then
                        existing = New GroupZoneData()
                        existing.group_id = Me.m_ID
                        Dim sDisplay As String = zone.Value
                        existing.zone_id = zone.ID
                        If Not tz Is Nothing AndAlso tz.ID > -1 Then
                            existing.timezone_id = tz.ID
                            sDisplay &= " (" & tz.Value & ")"
                        End If
                        Me.lstGroupsZonesSelected.Items.Add(New ItemWithIDAndBaseData(sDisplay, -1, existing))
                        Me.m_lstGroupZonesSelected.Add(existing)
                        Me.m_lstGroupDependencies.Add(existing)

                    End If
                Next
            End If

            ' Items are removed one by one through SelectedItem, because removing the selected
            ' items while enumerating SelectedItems would break that enumeration.
            While Me.lstGroupsZonesNotSelected.SelectedItems.Count > 0
                Me.lstGroupsZonesNotSelected.Items.Remove(Me.lstGroupsZonesNotSelected.SelectedItem)
            End While
            Me.lstGroupsZonesNotSelected.SelectedItems.Clear()
            ' Runs even when nothing was selected, since it sits outside the selection check.
            Me.RecordIsDirtySub()

        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog(ex.Message(), LOG_TYPE.error, LOG_SOURCE.system)
        End Try
    End Sub

    ''' <summary>
    ''' A holiday counts as already assigned by holiday_id alone, so a second link for the same
    ''' holiday cannot be added under a different timezone. The selected timezone is read only when
    ''' a new link is created.
    ''' </summary>
    Private Sub btnGroupsHolidaysSelectOne_Click(sender As Object, e As EventArgs) Handles btnGroupsHolidaysSelectOne.Click
        Try
            If Me.lstGroupsHolidaysNotSelected.SelectedIndex > -1 Then
                For Each holiday As ListItemWithID In Me.lstGroupsHolidaysNotSelected.SelectedItems
                    Dim existing As GroupHolidayData = DirectCast(m_lstGroupHolidaysSelected.Find(Function(ByVal gHoliday As BaseData)
                                                                                                      Return TryCast(gHoliday, GroupHolidayData).holiday_id = holiday.ID
                                                                                                  End Function), GroupHolidayData)
                    If existing Is Nothing Then
                        existing = New GroupHolidayData()
                        existing.group_id = Me.m_ID
                        Dim sDisplay As String = holiday.Value
                        existing.holiday_id = holiday.ID
                        If Me.lstGroupsHolidaysTimezones.SelectedIndex > -1 Then
                            Dim tz As ListItemWithID = Me.lstGroupsHolidaysTimezones.SelectedItem
                            existing.timezone_id = tz.ID
                            sDisplay &= " (" & tz.Value & ")"
                        End If
                        Me.lstGroupsHolidaysSelected.Items.Add(New ItemWithIDAndBaseData(sDisplay, -1, existing))
                        Me.m_lstGroupHolidaysSelected.Add(existing)
                        Me.m_lstGroupDependencies.Add(existing)
                    End If
                Next
                Me.RecordIsDirtySub()

                ' Holidays stay in the picker after being assigned; only the picker's selection is
                ' cleared.
                Me.lstGroupsHolidaysNotSelected.SelectedItems.Clear()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog(ex.Message(), LOG_TYPE.error, LOG_SOURCE.system)
        End Try
    End Sub

    ''' <summary>
    ''' Each selected row is matched back to its link: rows with id -1 by the link they carry, other
    ''' rows by the link's id. The link is taken out of both lists and queued in
    ''' DependenciesRemoved. The rows are removed only after the loop, so SelectedItems is not
    ''' changed while it is being enumerated.
    ''' </summary>
    Private Sub btngroupsreadersRemove_Click(sender As Object, e As EventArgs) Handles btngroupsreadersRemove.Click
        Try
            Dim grp As New GroupReaderData()
            If lstGroupsReadersSelected.SelectedIndex > -1 Then
                For Each gs As ItemWithIDAndBaseData In lstGroupsReadersSelected.SelectedItems
                    grp = DirectCast(m_lstGroupReadersSelected.Find(Function(ByVal gReader As BaseData)
                                                                        Return If(gs.ID = -1, gReader Is gs.Data, gReader.ID = gs.ID)
                                                                    End Function), GroupReaderData)
                    m_lstGroupReadersSelected.Remove(grp)
                    m_lstGroupDependencies.Remove(grp)
                    DependenciesRemoved.Add(grp)
                Next
                While lstGroupsReadersSelected.SelectedItems.Count > 0
                    lstGroupsReadersSelected.Items.Remove(lstGroupsReadersSelected.SelectedItem)
                End While
                Me.RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog(ex.Message(), LOG_TYPE.error, LOG_SOURCE.system)
        End Try

    End Sub

    ''' <summary>
    ''' Works like the reader removal, and it also puts each zone back in the picker under its
    ''' cached name, without the timezone suffix the row showed.
    ''' </summary>
    Private Sub btnGroupsZonesDeselectOne_Click(sender As Object, e As EventArgs) Handles btnGroupsZonesDeselectOne.Click
        Try
            Dim grp As New GroupZoneData()
            If lstGroupsZonesSelected.SelectedIndex > -1 Then
                For Each gs As ItemWithIDAndBaseData In lstGroupsZonesSelected.SelectedItems
                    grp = DirectCast(m_lstGroupZonesSelected.Find(Function(ByVal gZone As BaseData)
                                                                      Return If(gs.ID = -1, gZone Is gs.Data, gZone.ID = gs.ID)
                                                                  End Function), GroupZoneData)
                    m_lstGroupZonesSelected.Remove(grp)
                    m_lstGroupDependencies.Remove(grp)
                    DependenciesRemoved.Add(grp)
                    ' Deselected zones go back to the unassigned list under the zone's own name.
                    Me.lstGroupsZonesNotSelected.Items.Add(New ListItemWithID(DirectCast(m_lstZones.Find(Function(z) z.id = grp.zone_id), ZoneData).name, grp.zone_id))
                Next
                While lstGroupsZonesSelected.SelectedItems.Count > 0
                    lstGroupsZonesSelected.Items.Remove(lstGroupsZonesSelected.SelectedItem)
                End While
                Me.RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog(ex.Message(), LOG_TYPE.error, LOG_SOURCE.system)
        End Try

    End Sub

    ''' <summary>
    ''' Handles only the first selected row, even when more rows are selected. No picker changes are
    ''' needed because holidays never leave their picker.
    ''' </summary>
    Private Sub btnGroupsHolidaysRemoveOne_Click(sender As Object, e As EventArgs) Handles btnGroupsHolidaysRemoveOne.Click
        Try
            Dim grp As New GroupHolidayData()
            If Me.lstGroupsHolidaysSelected.SelectedIndex > -1 Then
                Dim gs As ItemWithIDAndBaseData = Me.lstGroupsHolidaysSelected.SelectedItem
                grp = DirectCast(m_lstGroupHolidaysSelected.Find(Function(ByVal gHoliday As BaseData)
                                                                     Return If(gs.ID = -1, gHoliday Is gs.Data, gHoliday.ID = gs.ID)
                                                                 End Function), GroupHolidayData)
                Me.lstGroupsHolidaysSelected.Items.Remove(gs)
                m_lstGroupHolidaysSelected.Remove(grp)
                m_lstGroupDependencies.Remove(grp)
                DependenciesRemoved.Add(grp)
                Me.RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog(ex.Message(), LOG_TYPE.error, LOG_SOURCE.system)
        End Try
    End Sub

    ''' <summary>
    ''' Every zone still in the picker becomes a new link with no timezone, whatever timezone is
    ''' selected, and the picker is then emptied.
    ''' </summary>
    Private Sub btnGroupsZonesSelectAll_Click(sender As Object, e As EventArgs) Handles btnGroupsZonesSelectAll.Click
        Try
            For Each zone As ListItemWithID In Me.lstGroupsZonesNotSelected.Items
                Dim gZone As New GroupZoneData()
                gZone.group_id = Me.m_ID
                gZone.zone_id = zone.ID
                ' Rows carry id -1 and the new link, so a later deselect matches them by
                ' reference.
                Me.lstGroupsZonesSelected.Items.Add(New ItemWithIDAndBaseData(zone.Value, -1, gZone))
                Me.m_lstGroupZonesSelected.Add(gZone)
                m_lstGroupDependencies.Add(gZone)
            Next
            Me.lstGroupsZonesNotSelected.Items.Clear()
            Me.RecordIsDirtySub()
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog(ex.Message(), LOG_TYPE.error, LOG_SOURCE.system)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every assigned zone back to the picker and queues each link in DependenciesRemoved.
    ''' The Items collection is only read inside the loop and cleared after it, so the enumeration
    ''' is not disturbed.
    ''' </summary>
    Private Sub btnGroupsZonesDeselectAll_Click(sender As Object, e As EventArgs) Handles btnGroupsZonesDeselectAll.Click
        Try
            For Each zone As ItemWithIDAndBaseData In Me.lstGroupsZonesSelected.Items
                Dim grp As GroupZoneData = DirectCast(m_lstGroupZonesSelected.Find(Function(ByVal gZone As BaseData)
                                                                                       Return If(zone.ID = -1, gZone Is zone.Data, gZone.ID = zone.ID)
                                                                                   End Function), GroupZoneData)
                Me.lstGroupsZonesNotSelected.Items.Add(New ListItemWithID(DirectCast(m_lstZones.Find(Function(z) z.id = grp.zone_id), ZoneData).name, grp.zone_id))
                m_lstGroupZonesSelected.Remove(grp)
                m_lstGroupDependencies.Remove(grp)
                DependenciesRemoved.Add(grp)
            Next
            Me.lstGroupsZonesSelected.Items.Clear()
            Me.RecordIsDirtySub()
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog(ex.Message(), LOG_TYPE.error, LOG_SOURCE.system)
        End Try
    End Sub

    Private Sub lstGroupsReadersTimezones_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstGroupsReadersTimezones.MouseUp
        ' A click below the last item clears the timezone selection, so the next reader add takes
        ' the no-timezone path.
        If Me.lstGroupsReadersTimezones.IndexFromPoint(e.Location) < 0 Then
            Me.lstGroupsReadersTimezones.SelectedIndex = -1
        End If
    End Sub
End Class
