' Edits one zone record inside the shared add/edit window. LoadFormData fetches current zones and
' readers, LoadRecord copies a zone into the controls and fills a grid with the doors touching it,
' and GetData writes the controls back into the same ZoneData object. m_lstZones feeds both the
' parent-zone combo and the zone names in the doors grid, and m_lstReaders supplies reader names,
' so LoadFormData must finish before LoadRecord for those names to appear. ClearFields resets the
' form for a new record with ID -1.
Imports Ralvaria.Models
Imports Ralvaria.Forms

Public Class frmZones
    Inherits frmBase
    ''' <summary>
    ''' The record being edited: LoadRecord replaces it with the passed object and ClearFields with
    ''' a fresh ZoneData, while GetData changes and returns this same instance.
    ''' </summary>
    Private m_zoneData As ZoneData = Nothing
    ''' <summary>
    ''' Zones not soft-deleted, sorted by name descending; used both for parent choices and for
    ''' naming each door's zones.
    ''' </summary>
    Private m_lstZones As List(Of BaseData) = Nothing
    Private m_lstReaders As List(Of BaseData) = Nothing
    ''' <summary>
    ''' Doors whose first or second zone is the loaded zone, fetched again on each LoadRecord.
    ''' </summary>
    Private m_lstDoors As List(Of BaseData) = Nothing

    Sub New(api As XPressEntry.IXPressEntryAPI, thisParentForm As frmAddEditInfo, settings As Configuration.ApplicationSettingsBase)
        MyBase.New(api, thisParentForm, settings)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Column names offered as filter fields for the zone list.
    ''' </summary>
    Public Overrides Function getFilterFields() As List(Of String)
        Return New List(Of String) _
        (
            New String() {"name", "description"}
        )
    End Function

    ''' <summary>
    ''' Zones are fetched before readers, and both lists must exist for door names to be filled
    ''' later.
    ''' </summary>
    Public Overrides Async Function LoadFormData(opContext As XPressEntry.OperationContextCollection) As Task(Of XPressEntry.ErrorResult)
        Dim sErr = ""
        Dim ok = True

        Try
            Await GetAllZones(opContext)

            ' A null list marks failure but leaves the message empty; an exception instead puts
            ' its message into the result.
            m_lstReaders = Await GetListAsync(modXPEModelDataTypes.ApplicationDataTypes.Reader, " deleted_at IS NULL ", "name ASC", opContext.CreateOperationId())
            If m_lstReaders Is Nothing Then
                ok = False
            End If

        Catch ex As Exception
            sErr = ex.Message
            ok = False
        End Try

        Return New XPressEntry.ErrorResult(ok, sErr)

    End Function

    Public Overrides Sub PostSave()
        ' Zones saved in this window are offered as parents and named in the doors grid at once.
        m_lstZones = GetList(modXPEModelDataTypes.ApplicationDataTypes.Zone, " deleted_at IS NULL ", " name DESC", "")
    End Sub

    Public Async Function GetAllZones(opContext As XPressEntry.OperationContextCollection) As Task
        'This needs to be in a context because we are starting to have stale data being uploaded from the db.
        'Need to make sure the data gets pulled fresh from teh DB when we get all zones.

        m_lstZones = Await GetListAsync(modXPEModelDataTypes.ApplicationDataTypes.Zone, " deleted_at IS NULL ", " name DESC", opContext.CreateOperationId())

        ' With no record being edited yet, every zone is offered as a parent.
        populateParentZone(Nothing)
    End Function

    ''' <summary>
    ''' Leaves out the edited zone so it cannot become its own parent; editing zone 5 with zones 3,
    ''' 5 and 7 gives the entries blank, 3 and 7.
    ''' </summary>
    Sub populateParentZone(zd As ZoneData)
        cboParentZone.Items.Clear()

        ' The blank first entry carries ID -1, the same value GetData stores when nothing is
        ' selected.
        cboParentZone.Items.Add(New Ralvaria.Forms.ItemWithID("", -1))
        If m_lstZones IsNot Nothing Then
            For Each zoneChild As ZoneData In m_lstZones
                If zd Is Nothing OrElse zoneChild.id <> zd.id Then
                    cboParentZone.Items.Add(New Ralvaria.Forms.ItemWithID(zoneChild.name, zoneChild.id))
                End If
            Next
        End If
    End Sub

    Public Overrides Sub ClearFields()
        m_ID = -1
        m_zoneData = New ZoneData

        txtZoneName.Text = ""
        txtZoneDescription.Text = ""
        ' Selection is dropped before populateParentZone rebuilds the items at the end.
        cboParentZone.SelectedIndex = -1
        chkZoneIsOutside.Checked = False
        chkZoneIsMusterPoint.Checked = False
        chkZoneIsHazardArea.Checked = False
        chkZoneIsGlobal.Checked = False
        chkMaxOccupancy.Checked = False
        nudMaxOccupancy.Value = 0
        nudMaxOccupancy.Enabled = False

        If m_lstDoors IsNot Nothing Then
            m_lstDoors.Clear()
        End If
        dgvZoneDoors.Rows.Clear()

        populateParentZone(Nothing)
    End Sub

    Public Overrides Sub SetFocus()
        txtZoneName.Focus()
    End Sub

    Public Overrides Function LoadRecord(bd As BaseData, ByRef sErr As String) As Boolean
        Dim ok As Boolean = True

        Try
            If m_lstDoors IsNot Nothing Then
                m_lstDoors.Clear()
            End If

            ' A record that is not a ZoneData throws here; the catch turns that into False with
            ' the message in sErr.
            m_zoneData = DirectCast(bd, ZoneData)
            m_ID = bd.id

            txtZoneName.Text = m_zoneData.name
            txtZoneDescription.Text = m_zoneData.description
            ' The items must exist before SetComboEntry can select the stored parent.
            populateParentZone(m_zoneData)
            Ralvaria.Forms.ItemWithID.SetComboEntry(cboParentZone, m_zoneData.parent_zone_id, False)
            chkZoneIsOutside.Checked = m_zoneData.zone_outside
            chkZoneIsMusterPoint.Checked = m_zoneData.is_muster_point
            chkZoneIsHazardArea.Checked = m_zoneData.is_hazard_area
            chkZoneIsGlobal.Checked = m_zoneData.is_global

            ' Any value above zero counts as a limit; zero or less loads with the box unchecked
            ' and the field disabled at 0.
            If m_zoneData.max_occupancy > 0 Then
                chkMaxOccupancy.Checked = True
                nudMaxOccupancy.Enabled = True
                nudMaxOccupancy.Value = m_zoneData.max_occupancy
            Else
                chkMaxOccupancy.Checked = False
                nudMaxOccupancy.Enabled = False
                nudMaxOccupancy.Value = 0
            End If


            Dim sCrit As String
            ' For zone 12 this gives " (zone_1_id = 12 or zone_2_id = 12) AND deleted_at IS NULL",
            ' matching doors on either side.
            sCrit = " (zone_1_id = " & m_ID & " or zone_2_id = " & m_ID & ") AND deleted_at IS NULL"
            m_lstDoors = GetList(modXPEModelDataTypes.ApplicationDataTypes.Door, sCrit, "", "")
            dgvZoneDoors.Rows.Clear()

            For Each door As DoorData In m_lstDoors
                ' find door information that references this zone_1_id 
                Dim startZone As ZoneData = DirectCast(m_lstZones?.Find(Function(zn As ZoneData) zn.id = door.zone_1_id), ZoneData)
                If startZone IsNot Nothing Then door.zone_start_name = startZone.name

                ' find door information that references this zone_2_id
                Dim endZone As ZoneData = DirectCast(m_lstZones?.Find(Function(zn As ZoneData) zn.id = door.zone_2_id), ZoneData)
                If endZone IsNot Nothing Then door.zone_end_name = endZone.name

                ' Reader names are filled only when LoadFormData obtained the reader list.
                If m_lstReaders IsNot Nothing Then
                    Dim entryReader As ReaderData = DirectCast(m_lstReaders.Find(Function(r As ReaderData) r.id = door.external_entry_reader_id), ReaderData)
                    If entryReader IsNot Nothing Then door.external_entry_reader_name = entryReader.name

                    Dim exitReader As ReaderData = DirectCast(m_lstReaders.Find(Function(r As ReaderData) r.id = door.external_exit_reader_id), ReaderData)
                    If exitReader IsNot Nothing Then door.external_exit_reader_name = exitReader.name
                End If

                ' Cell order must match the grid's columns: door, start zone, end zone, entry
                ' reader, exit reader.
                Dim row As String() = {door.name, door.zone_start_name, door.zone_end_name, door.external_entry_reader_name, door.external_exit_reader_name}
                dgvZoneDoors.Rows.Add(row)
            Next
        Catch ex As Exception
            sErr = ex.Message
            ok = False
        End Try

        Return ok
    End Function

    Public Overrides Function GetData() As BaseData
        m_zoneData.name = txtZoneName.Text
        m_zoneData.description = txtZoneDescription.Text

        ' With no selection the parent is -1; otherwise the selected entry's ID is read.
        If cboParentZone.SelectedIndex > -1 Then
            m_zoneData.parent_zone_id = Ralvaria.Forms.ItemWithID.GetComboIDValue(cboParentZone, Nothing)
        Else
            m_zoneData.parent_zone_id = -1
        End If
        m_zoneData.zone_outside = chkZoneIsOutside.Checked
        m_zoneData.is_muster_point = chkZoneIsMusterPoint.Checked
        m_zoneData.is_hazard_area = chkZoneIsHazardArea.Checked
        m_zoneData.is_global = chkZoneIsGlobal.Checked
        ' An unchecked box stores 0, which LoadRecord reads back as no limit.
        If chkMaxOccupancy.Checked Then
            m_zoneData.max_occupancy = nudMaxOccupancy.Value
        Else
            m_zoneData.max_occupancy = 0
        End If
        Return m_zoneData
    End Function

    Public Overrides Function VerifyGoodData(ByRef sErr As String) As Boolean
        Dim bIsGood As Boolean = True

        ' A name failing the 255-character check returns at once, skipping the remaining checks.
        If Not VerifyNameLength("Zones", txtZoneName, sErr, 255) Then Return False

        If bIsGood Then
            bIsGood = VerifyDuplicate(m_zoneData, Ralvaria.Models.modXPEModelDataTypes.ApplicationDataTypes.Zone, "name", txtZoneName.Text, sErr)
        End If

        ' These checks run even after a failed duplicate check, and their message then replaces
        ' the one in sErr.
        If String.IsNullOrEmpty(txtZoneName.Text) Then
            SetFocusToTextBox(txtZoneName)
            sErr = "Zone" & Me.GetLocalizedResource("frmMain_7871__name_can_not_be_empty")
            bIsGood = False
        ElseIf InStr(txtZoneName.Text, ControlChars.Quote) > 0 Then
            SetFocusToTextBox(txtZoneName)
            sErr = "Zone" & Me.GetLocalizedResource("frmMain_7874__name_contains_invalid_characters")
            bIsGood = False
        End If

        Return bIsGood
    End Function

    Public Overrides Function GetApplicationDataType() As Ralvaria.Models.modXPEModelDataTypes.ApplicationDataTypes
        Return Ralvaria.Models.modXPEModelDataTypes.ApplicationDataTypes.Zone
    End Function

    Public Overrides Function GetDataTypeName() As String
        Return "Zones"
    End Function

    ''' <summary>
    ''' Keeps the occupancy field usable only while its box is checked.
    ''' </summary>
    Private Sub chkMaxOccupancy_CheckedChanged(sender As Object, e As EventArgs) Handles chkMaxOccupancy.CheckedChanged
        nudMaxOccupancy.Enabled = chkMaxOccupancy.Checked
    End Sub
End Class
