' Lets the user view and edit one door record: its name, RFID tag, start and end zones, badge
' printer, external entry and exit readers, GPS location and radius, and one extra data field.
' LoadFormData fills the zone, reader and printer combos, and LoadRecord or ClearFields then puts
' a record or a blank door into the controls. VerifyGoodData checks the name and the tag, sets the
' door's badge link and builds the badge dependency lists. GetData writes the controls back into
' the same DoorData object, so the badge link set during verification is kept in the returned
' object.
Option Explicit On
Option Infer Off

Imports XPressEntry
Imports Ralvaria.Utilities.Logging
Imports Ralvaria.Models
Imports Ralvaria.Forms

Public Class frmDoors
    Inherits frmBase

    ''' <summary>
    ''' Badge that held the tag when the record was loaded, or Nothing if the door had none.
    ''' VerifyGoodData compares the typed tag with it and moves it to DependenciesRemoved when the
    ''' tag changes or is cleared.
    ''' </summary>
    Private m_badgedata As BadgeData = Nothing
    ''' <summary>
    ''' Door object shared by LoadRecord, VerifyGoodData and GetData. The badge_id that
    ''' VerifyGoodData sets here survives into GetData's result.
    ''' </summary>
    Private m_doorData As DoorData = Nothing
    ''' <summary>
    ''' New badges that VerifyGoodData wants created for an unused tag number. The list is cleared
    ''' on each tag check and returned as is by getDependencyList.
    ''' </summary>
    Private m_lstDoorDependencies As New List(Of BaseData)

    Public Sub New(ByVal api As IXPressEntryAPI, ByVal thisParentForm As frmAddEditInfo, ByVal settings As System.Configuration.ApplicationSettingsBase)
        MyBase.New(api, thisParentForm, settings)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub ClearFields()

        ' m_ID of -1 marks a new record. No badge is loaded (Nothing, "no original tag") and the
        ' fresh door object drops any badge left from a previous record.
        m_ID = -1
        txtDoorName.Text = ""
        txtDoorTagNo.Text = ""
        cboZone1.SelectedIndex = -1
        cboZone2.SelectedIndex = -1
        cboDoorBadgePrinter.SelectedIndex = -1
        cboDoorExternalEntryReader.SelectedIndex = -1
        cboDoorExternalExitReader.SelectedIndex = -1
        txtDoorGPSCoordinates.Text = ""
        ' The GPS radius control is reset to zero, which GetData later writes back as a zero
        ' radius.
        nudDoorGPSRadius.Value = 0
        txtExternalData2.Text = ""
        m_badgedata = Nothing
        m_doorData = New DoorData()

    End Sub

    Public Overrides Sub SetFocus()
        txtDoorName.Focus()
    End Sub

    ''' <summary>
    ''' Returns a failed ErrorResult if the parallel load reports an error or anything in the Try
    ''' throws. The validation pairs are added after the Try, so they are registered even when
    ''' loading fails.
    ''' </summary>
    Public Overrides Async Function LoadFormData(ByVal opContext As OperationContextCollection) As Task(Of ErrorResult)
        Dim sErr As String = ""
        Dim bSuccess As Boolean = True

        ' Edits to any control inside the door panel mark the record dirty from here on.
        AddSetRecordDirtyHandlers(Me.pnlDoors)

        If m_Settings.BShowDoorGPSCoordinates = True Then
            lblGPSCoordinates.Visible = True
            lblGPSRadius.Visible = True
            txtDoorGPSCoordinates.Visible = True
            nudDoorGPSRadius.Visible = True
        Else
            lblGPSCoordinates.Visible = False
            lblGPSRadius.Visible = False
            txtDoorGPSCoordinates.Visible = False
            nudDoorGPSRadius.Visible = False
        End If

        If m_Settings.BShowDoorExternalData2 = True Then
            lblExternalData2.Visible = True
            txtExternalData2.Visible = True
        Else
            lblExternalData2.Visible = False
            txtExternalData2.Visible = False
        End If

        Try
            lblEditDoorHeader.Text = m_Settings.NCDoor & " Name"
            lblDoorRfidTag.Text = m_Settings.NCDoor & " RFID Tag#"
            lblEditManwayStartZone.Text = GetLocalizedResource("frmMain_4041_Start_") & m_Settings.NCZone
            lblEditManwayEndZone.Text = GetLocalizedResource("frmMain_4042_End_") & m_Settings.NCZone

            If m_Settings.BPrintVisitorBadgesOnCheckin = True Then
                lblDoorBadgePrinter.Show()
                cboDoorBadgePrinter.Show()
            Else
                lblDoorBadgePrinter.Hide()
                cboDoorBadgePrinter.Hide()
            End If

            ' Queue 3 independent reference data calls concurrently
            Dim dictResults As Dictionary(Of String, List(Of BaseData)) = Await AsyncClientHelpers.ExecuteParallelNamedAsync(opContext, New Dictionary(Of String, Func(Of Guid, Task(Of List(Of BaseData)))) From {
                {"Zones", Function(opId) GetListAsync(modXPEModelDataTypes.ApplicationDataTypes.ZONES, " name ASC", opId)},
                {"Readers", Function(opId) GetListAsync(modXPEModelDataTypes.ApplicationDataTypes.READERS, " deleted_at IS NULL AND external_id IS NOT NULL", " name ASC", opId)},
                {"BadgePrinters", Function(opId) GetListAsync(modXPEModelDataTypes.ApplicationDataTypes.BADGEPRINTERS, " name ASC", opId)}
            }, Sub(ex, context)
                   ' Error callback for any of the three queued loads. It logs a warning and makes
                   ' the whole load return failure with that message.
                   DatabaseLogger.AddToDatabaseLog($"Error loading door form data: {ex.Message}", LOG_TYPE.WARNING, LOG_SOURCE.XPRESSENTRY)
                   sErr = ex.Message
                   bSuccess = False
               End Sub, "Loading door form data")

            ' Each combo is filled only if its key came back, so a failed lookup leaves that combo
            ' as it was.
            If dictResults IsNot Nothing Then
                If dictResults.ContainsKey("Zones") Then
                    LoadZoneCombos(dictResults("Zones"))
                End If
                If dictResults.ContainsKey("Readers") Then
                    LoadReaderCombos(dictResults("Readers"))
                End If
                If dictResults.ContainsKey("BadgePrinters") Then
                    LoadBadgePrinters(dictResults("BadgePrinters"))
                End If
            End If

        Catch ex As Exception
            sErr = "Error in Door data form load : " & ex.Message
            DatabaseLogger.AddToDatabaseLog(sErr, LOG_TYPE.ERR, LOG_SOURCE.XPRESSENTRY)
            bSuccess = False
        End Try

        ' Each pair links a required control to the label that names it, so VerifyData can report
        ' a missing name, start zone or end zone.
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtDoorName, lblEditDoorHeader))
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(cboZone1, lblEditManwayStartZone))
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(cboZone2, lblEditManwayEndZone))

        Return New ErrorResult(bSuccess, sErr)
    End Function

    ''' <summary>
    ''' Both zone combos get the same items, each an ItemWithID holding the zone name and its id as
    ''' a string. Every entry must be a ZoneData, or the For Each cast throws.
    ''' </summary>
    Private Sub LoadZoneCombos(lstBD As List(Of BaseData))

        cboZone1.BeginUpdate()
        cboZone2.BeginUpdate()
        cboZone1.Items.Clear()
        cboZone2.Items.Clear()

        Dim iwidList As New List(Of ItemWithID)

        For Each bd As ZoneData In lstBD
            iwidList.Add(New ItemWithID(bd.name, CStr(bd.id)))
        Next bd

        cboZone1.Items.AddRange(iwidList.ToArray)
        cboZone2.Items.AddRange(iwidList.ToArray)
        cboZone1.EndUpdate()
        cboZone2.EndUpdate()
    End Sub

    ''' <summary>
    ''' Entry and exit reader combos share one list. The query in LoadFormData keeps only readers
    ''' that are not deleted and have an external_id.
    ''' </summary>
    Private Sub LoadReaderCombos(lstbd As List(Of BaseData))
        cboDoorExternalEntryReader.BeginUpdate()
        cboDoorExternalExitReader.BeginUpdate()
        cboDoorExternalEntryReader.Items.Clear()
        cboDoorExternalExitReader.Items.Clear()

        Dim iwidList As New List(Of ItemWithID)

        For Each bd As ReaderData In lstbd
            iwidList.Add(New ItemWithID(bd.name, CStr(bd.id)))
        Next bd

        cboDoorExternalEntryReader.Items.AddRange(iwidList.ToArray)
        cboDoorExternalExitReader.Items.AddRange(iwidList.ToArray)
        cboDoorExternalEntryReader.EndUpdate()
        cboDoorExternalExitReader.EndUpdate()
    End Sub

    ''' <summary>
    ''' Each printer is added one by one while updates are suspended, so the combo redraws once.
    ''' </summary>
    Private Sub LoadBadgePrinters(lstBD As List(Of BaseData))
        ' Badge Printer selection list
        cboDoorBadgePrinter.BeginUpdate()
        cboDoorBadgePrinter.Items.Clear()

        For Each bd As BadgePrinterData In lstBD
            cboDoorBadgePrinter.Items.Add(New ItemWithID(bd.name, CStr(bd.id)))
        Next bd

        cboDoorBadgePrinter.EndUpdate()
    End Sub

    ''' <summary>
    ''' The record-loading flag is set before the controls are filled and reset in Finally, so it is
    ''' cleared even if loading throws. On an exception the method returns False and sErr is left
    ''' untouched.
    ''' </summary>
    Public Overrides Function LoadRecord(ByVal bd As BaseData, ByRef sErr As String) As Boolean
        Dim bReturn As Boolean = True

        m_badgedata = Nothing
        m_doorData = DirectCast(bd, DoorData)

        ' LOAD RECORD
        ' Load the data from the data model into the form's UI
        m_bRecordLoading = True

        Try
            Dim obj As DoorData = DirectCast(bd, DoorData)

            m_ID = bd.id

            txtDoorName.Text = obj.name

            txtDoorTagNo.Text = ""
            ' A badge_id of zero or less means no tag, and the tag box stays empty. If the badge
            ' lookup returns Nothing, the box also stays empty and m_badgedata stays Nothing.
            If obj.badge_id > 0 Then
                m_badgedata = DirectCast(m_cXPEAPIService.GetDataObject(modXPEModelDataTypes.ApplicationDataTypes.BADGES, obj.badge_id, ""), BadgeData)

                If Not m_badgedata Is Nothing Then
                    txtDoorTagNo.Text = m_badgedata.badge_no
                End If
            End If

            ' Each combo is set from the stored id. The False argument is passed on to
            ' ItemWithID.SetComboEntry unchanged.
            ItemWithID.SetComboEntry(cboZone1, obj.zone_1_id, False)
            ItemWithID.SetComboEntry(cboZone2, obj.zone_2_id, False)
            ItemWithID.SetComboEntry(cboDoorBadgePrinter, obj.printer_id, False)
            ItemWithID.SetComboEntry(cboDoorExternalEntryReader, obj.external_entry_reader_id, False)
            ItemWithID.SetComboEntry(cboDoorExternalExitReader, obj.external_exit_reader_id, False)
            txtExternalData2.Text = obj.external_data_2
            txtDoorGPSCoordinates.Text = obj.gps_location
            ' A zero or negative stored radius is shown as 0.
            If obj.gps_radius > 0 Then
                nudDoorGPSRadius.Value = obj.gps_radius
            Else
                nudDoorGPSRadius.Value = 0
            End If

        Catch ex As Exception
            bReturn = False
            DatabaseLogger.AddToDatabaseLog("Exception in Door record loading " & ex.Message, LOG_TYPE.ERR, LOG_SOURCE.XPRESSENTRY)
        Finally
            m_bRecordLoading = False
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Reuses m_doorData rather than building a new object, so fields not shown on the form, such
    ''' as badge_id, are kept. Any exception is swallowed, which returns the object with only the
    ''' fields assigned before the failure.
    ''' </summary>
    Public Overrides Function GetData() As BaseData
        Dim obj As DoorData

        If m_doorData Is Nothing Then
            m_doorData = New DoorData
        End If

        obj = m_doorData

        ' Save the data from the form to the Data Model
        Try
            obj.id = m_ID
            obj.name = txtDoorName.Text
            ' A combo with no selection is stored as -1. For example, after btnClearExternalEntry
            ' is pressed, external_entry_reader_id becomes -1.
            If cboZone1.SelectedIndex > -1 Then
                obj.zone_1_id = CInt(ItemWithID.GetComboIDValue(cboZone1, Nothing))
            Else
                obj.zone_1_id = -1
            End If
            If Me.cboZone2.SelectedIndex > -1 Then
                obj.zone_2_id = CInt(ItemWithID.GetComboIDValue(cboZone2, Nothing))
            Else
                obj.zone_2_id = -1
            End If
            If Me.cboDoorBadgePrinter.SelectedIndex > -1 Then
                obj.printer_id = CInt(ItemWithID.GetComboIDValue(cboDoorBadgePrinter, Nothing))
            Else
                obj.printer_id = -1
            End If
            If Me.cboDoorExternalEntryReader.SelectedIndex > -1 Then
                obj.external_entry_reader_id = CInt(ItemWithID.GetComboIDValue(cboDoorExternalEntryReader, Nothing))
            Else
                obj.external_entry_reader_id = -1
            End If
            If Me.cboDoorExternalExitReader.SelectedIndex > -1 Then
                obj.external_exit_reader_id = CInt(ItemWithID.GetComboIDValue(cboDoorExternalExitReader, Nothing))
            Else
                obj.external_exit_reader_id = -1
            End If
            obj.external_data_2 = txtExternalData2.Text
            obj.gps_location = txtDoorGPSCoordinates.Text
            ' Convert.ToInt32 rounds the control's Decimal value to the nearest whole number.
            obj.gps_radius = Convert.ToInt32(nudDoorGPSRadius.Value)
        Catch ex As Exception
        End Try

        Return obj

    End Function

    ''' <summary>
    ''' Checks run in order: name length of at most 255, required controls, duplicate name, then the
    ''' tag. The method returns at the first failure, and only the tag check changes m_doorData and
    ''' the dependency lists.
    ''' </summary>
    Public Overrides Function VerifyGoodData(ByRef sErr As String) As Boolean

        Dim bGood As Boolean = True
        Dim sCriteria As String

        If Not VerifyNameLength("Door", txtDoorName, sErr, 255) Then
            Return False
        End If

        ' Verify Valid Data from Controls
        bGood = VerifyData(m_lstControlsToValidate, sErr)

        If Not bGood Then
            Return bGood
        End If

        ' Verify that name does not exist.
        bGood = VerifyDuplicate(m_doorData, modXPEModelDataTypes.ApplicationDataTypes.DOORS, "name", txtDoorName.Text, sErr)

        If Not bGood Then
            Return bGood
        End If

        If m_doorData Is Nothing Then
            m_doorData = New DoorData()
        End If

        'Verify that the tag number is not retangled with a badge.
        sCriteria = ""
        ' Cleared on each pass that reaches the tag check, so verifying again does not add a
        ' second new badge.
        Me.m_lstDoorDependencies.Clear()

        Try
            ' The tag is compared trimmed and in upper case. For example, a loaded badge "ab12"
            ' and a typed " AB12 " both give "AB12", so no change is made.
            Dim strTagUpper As String = txtDoorTagNo.Text.Trim.ToUpper()
            If Not String.IsNullOrEmpty(txtDoorTagNo.Text.Trim()) Then
                'if the original tag loaded is the same as what is on the screen, there are no changes needed
                If m_badgedata Is Nothing OrElse (Not m_badgedata Is Nothing AndAlso m_badgedata.badge_no.ToUpper <> strTagUpper) Then
                    'if we are chaning the tag number, we need to verify that the new tag number is available
                    sCriteria = " deleted_at IS NULL AND UPPER(badge_no) = '" & txtDoorTagNo.Text.Trim().ToUpper().Replace("'", "''") & "'"

                    ' Single quotes in the tag are doubled before it goes into the criteria. The
                    ' search ignores case and skips deleted badges.
                    Dim lstBD As List(Of BaseData) = GetList(modXPEModelDataTypes.ApplicationDataTypes.BADGES, sCriteria, " badge_no ASC", "")

                    ' If a matching badge exists and has a user_id above zero, the tag is taken by
                    ' a person and verification fails.
                    If Not lstBD Is Nothing AndAlso lstBD.Count > 0 Then
                        'If the badge is already asigned to a user we cannot modify it.
                        If (TryCast(lstBD(0), BadgeData)).user_id > 0 Then
                            bGood = False
                        Else
                            'Check if it asigned to the same door door to correctly obtain the dependecie list.
                            'This may happen, if admin assigns the nw tag,  then updates the door name and then returns the badge.
                            sCriteria = " deleted_at IS NULL AND badge_id = " & CStr(lstBD(0).id)

                            ' A badge with no user may still belong to doors. Verification fails
                            ' only if some door holds it and none of those doors has this form's
                            ' m_ID. If no door holds it, the tag is accepted.
                            Dim lstDoors As List(Of BaseData) = GetList(modXPEModelDataTypes.ApplicationDataTypes.DOORS, sCriteria, " name ASC", "")
                            If Not lstDoors Is Nothing AndAlso lstDoors.Count > 0 Then
                                Dim objFound As DoorData = lstDoors.Find(Function(door As BaseData) door.id = m_ID)
                                'if the door was previously assigned the same badge, then ignore the error.
                                If objFound Is Nothing Then
                                    bGood = False
                                End If

                            End If
                        End If

                        ' On success the door takes the existing badge's id. The previously loaded
                        ' badge is queued for removal, and this can add Nothing when the door had
                        ' no badge before.
                        If bGood Then
                            'We can flag the door as assigned this tag or add it to the dependency list,
                            'if this tag is not yet assigned to a user or a door.
                            m_doorData.badge_id = lstBD(0).id
                            Me.DependenciesRemoved.Add(m_badgedata)
                        Else
                            sErr = Me.GetLocalizedResource("frmMain_7957_This_door_tag_number_is_already_in_use_as_a_badge")
                            SetFocusToTextBox(txtDoorTagNo)
                        End If
                    Else
                        ' No badge has this number yet, so a new BadgeData holding only the
                        ' trimmed tag is queued as a dependency. In this case the door's badge_id
                        ' and DependenciesRemoved are not changed here.
                        Dim bd As New BadgeData()
                        bd.badge_no = txtDoorTagNo.Text.Trim()
                        Me.m_lstDoorDependencies.Add(bd)
                    End If

                End If
            Else
                ' An empty tag box on a door that had a badge unlinks it: the old badge is queued
                ' for removal and badge_id becomes -1. If the door had no badge, nothing changes.
                If m_badgedata IsNot Nothing Then
                    Me.DependenciesRemoved.Add(m_badgedata)
                    m_doorData.badge_id = -1
                End If

            End If
        Catch ex As Exception
            ' Any exception in the tag check fails verification and replaces sErr with the
            ' exception message.
            sErr = "Exception in VerifyGoodData : " & ex.Message
            bGood = False
        End Try


        Return bGood

    End Function

    ''' <summary>
    ''' parentID is not used. The result is whatever the last VerifyGoodData built, so it must be
    ''' called after verification.
    ''' </summary>
    Public Overrides Function getDependencyList(ByVal parentID As Integer) As List(Of BaseData)
        Return m_lstDoorDependencies
    End Function

    Public Overrides Function GetApplicationDataType() As modXPEModelDataTypes.ApplicationDataTypes
        Return modXPEModelDataTypes.ApplicationDataTypes.DOORS
    End Function

    Public Overrides Function GetDataTypeName() As String
        Return "Doors"
    End Function

    ''' <summary>
    ''' Clearing the selection makes GetData store -1 for this reader.
    ''' </summary>
    Private Sub btnClearExternalEntry_Click(sender As Object, e As EventArgs) Handles btnClearExternalEntry.Click
        cboDoorExternalEntryReader.SelectedIndex = -1
    End Sub

    Private Sub btnClearExternalExit_Click(sender As Object, e As EventArgs) Handles btnClearExternalExit.Click
        cboDoorExternalExitReader.SelectedIndex = -1
    End Sub
End Class
