' Lists a person's badges in a grid where the user ticks the ones to restore; the "keep all badges
' deleted" prompt shows these badges are deleted. The caller builds the form with a delegate that
' does the restore, then calls fillBadgeGrid to load badge types, badges and display settings.
' Submitting gathers the ticked rows' IDs, stops on a repeated badge number, and awaits the
' delegate. Closing any other way asks whether to keep every badge deleted, which sends the
' delegate an empty list, or cancels the close. The m_bSubmitting flag links submit to the Closing
' handler so a successful submit closes without the prompt.
Imports System.ComponentModel
Imports Ralvaria.Models
Imports Ralvaria.Forms
Imports Ralvaria.Utilities

Public Class frmShowBadges
    ''' <summary>
    ''' Called with the ticked badges on submit, and with an empty list when the user chooses on
    ''' close to keep all badges deleted.
    ''' </summary>
    Dim _restoreBadges As RestoreBadgesDelegate
    Public Sub New(ByVal restoreBadges As RestoreBadgesDelegate)
        MyBase.New()
        InitializeComponent()
        _restoreBadges = restoreBadges
    End Sub

    ''' <summary>
    ''' Set only after a successful submit so Closing skips its prompt; fillBadgeGrid resets it to
    ''' False.
    ''' </summary>
    Dim m_bSubmitting As Boolean

    ''' <summary>
    ''' Clears and rebuilds every row on each call, then sets column visibility and headers from
    ''' settings; bAllowUpdateBadge enables or disables the whole grid.
    ''' </summary>
    Public Sub fillBadgeGrid(ByVal lstBadgeTypes As List(Of BaseData), ByVal lstBadges As List(Of BaseData), ByVal settings As XPressEntry.cSettingsVariables, ByVal bAllowUpdateBadge As Boolean)
        dgvBadges.Rows.Clear()

        Dim btypecol As DataGridViewComboBoxColumn = dgvBadges.Columns("colBadgeType")
        btypecol.Items.Clear()
        If lstBadgeTypes IsNot Nothing Then
            For Each btype As BadgeTypeData In lstBadgeTypes
                ' The ID is stored as a string so that badgeTypeID.ToString() in each row matches
                ' an item's ID and the combo shows its name.
                btypecol.Items.Add(New ItemWithID(btype.name, CStr(btype.id)))
            Next
        End If
        ' These names must match ItemWithID's properties, and the cell value is the ID string
        ' built above.
        btypecol.ValueMember = "ID"
        btypecol.DisplayMember = "NAME"

        'have to fill this grid manually this because it requires many different data types 
        'in a grid that has more than # of rows
        Dim bBattery As Boolean = False
        If lstBadges IsNot Nothing AndAlso lstBadges.Count > 0 Then
            For Each badge As BadgeData In lstBadges
                ' lstBadgeTypes must not be Nothing whenever badges are passed.
                Dim badgeType As BadgeTypeData = lstBadgeTypes.Find(Function(btype) btype.id = badge.badge_type_id)

                Dim drBadgeData() As String ' populate dgvBadges
                Dim sBattery As String = ""
                If badgeType IsNot Nothing AndAlso badgeType.badges_contain_battery = True Then
                    bBattery = True
                    Dim intBattery As Integer = 0
                    ' A negative reading counts as 0, which shows as 100%.
                    If badge.battery >= 0 Then intBattery = badge.battery
                    ' The reading is inverted against 255: 51 gives (255 - 51) / 255 * 100 = 80,
                    ' shown as "80%"; 0 gives 100% and 255 gives 0%. Other readings give long
                    ' decimals.
                    Dim dBattptc As Double = (255 - intBattery) / 255 * 100
                    sBattery = dBattptc.ToString & "%"
                Else
                    sBattery = GetLocalizedResource("frmMain_12428_No_Battery")
                End If

                Dim sActivated As String = ""
                Dim sExpires As String = ""
                ' These raw strings are replaced below whenever the date has a value, so the grid
                ' shows the local, formatted date.
                If badge.activation_date IsNot Nothing AndAlso badge.activation_date <> Nothing Then
                    sActivated = NullToString(badge.activation_date, "")
                End If
                If badge.expiration_date IsNot Nothing AndAlso badge.expiration_date <> Nothing Then
                    sExpires = NullToString(badge.expiration_date, "")
                End If

                Dim dLocalActivated As DateTime = Nothing
                Dim dLocalExpired As DateTime = Nothing
                If badge.activation_date IsNot Nothing Then
                    dLocalActivated = badge.activation_date.Value.ToLocalTime
                    ' Only the local date part is formatted, so any time in TimestampDisplayFormat
                    ' shows as midnight.
                    sActivated = dLocalActivated.Date.ToString(settings.TimestampDisplayFormat)
                End If
                If badge.expiration_date IsNot Nothing Then
                    dLocalExpired = badge.expiration_date.Value.ToLocalTime
                    sExpires = dLocalExpired.Date.ToString(settings.TimestampDisplayFormat)
                End If

                Dim badgeTypeID As Integer = badge.badge_type_id
                ' Cells are filled by position, so this order must match the grid's column order.
                ' Because the array is String(), non-string values such as False become their text
                ' form.
                drBadgeData = New String() {badge.external_id, badge.id, badge.badge_no, badge.badge_field_data_1, badge.badge_field_data_2,
                                            badge.badge_field_data_3, sActivated, sExpires,
                                            badge.pin_exempt, badge.pin, badge.invalid,
                                            sBattery, badge.facility_code, badgeTypeID.ToString(), False
                                           }
                dgvBadges.Rows.Add(drBadgeData)
                Dim intRow As Integer = dgvBadges.Rows.Count - 1
                ' The Tag keeps the full local DateTime beside the formatted text, and is set only
                ' when a date is present.
                If dLocalExpired <> Nothing Then dgvBadges.Rows.Item(intRow).Cells.Item("colExpiredDate").Tag = dLocalExpired
                If dLocalActivated <> Nothing Then dgvBadges.Rows.Item(intRow).Cells.Item("colActivatedDate").Tag = dLocalActivated

            Next
        End If
        dgvBadges.Columns("colBattery").Visible = bBattery

        'external id
        If settings.BShowBadgeExternalIdInGrid = True Then
            dgvBadges.Columns("colExternalID").Visible = True
        Else
            dgvBadges.Columns("colExternalID").Visible = False
        End If

        'pin
        If settings.BShowBadgePINInGrid = True Then
            dgvBadges.Columns("colPIN").Visible = True
            dgvBadges.Columns("colPinExempt").Visible = True
        Else
            dgvBadges.Columns("colPIN").Visible = False
            dgvBadges.Columns("colPinExempt").Visible = False
        End If

        'facility code
        dgvBadges.Columns("colFacilityCode").Visible = settings.BShowFacilityCodeInGrid

        ' User Defined Fields
        dgvBadges.Columns("colBDF1").Visible = settings.BShowBDF1
        If settings.BShowBDF1 Then dgvBadges.Columns("colBDF1").HeaderText = New UDFWithType(settings.BDFWithType1).sName

        dgvBadges.Columns("colBDF2").Visible = settings.BShowBDF2
        If settings.BShowBDF2 Then dgvBadges.Columns("colBDF2").HeaderText = New UDFWithType(settings.BDFWithType2).sName

        dgvBadges.Columns("colBDF3").Visible = settings.BShowBDF3
        If settings.BShowBDF3 Then dgvBadges.Columns("colBDF3").HeaderText = New UDFWithType(settings.BDFWithType3).sName

        ' With the grid disabled no row can be ticked, so a submit sends an empty list.
        dgvBadges.Enabled = bAllowUpdateBadge
        m_bSubmitting = False

    End Sub

    ''' <summary>
    ''' The empty handler stops the grid's default error dialog, for example when a badge's type ID
    ''' matches no item in the type combo.
    ''' </summary>
    Private Sub dgvBadges_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvBadges.DataError
    End Sub

    Private Async Sub btnSubmit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSubmit.Click
        Dim lstBadges As New List(Of BaseData)
        Dim badgeNos As New HashSet(Of String)
        For Each row As DataGridViewRow In dgvBadges.Rows
            ' Unticked cells can hold Nothing or an empty value. They are checked before CBool,
            ' because CBool of an empty string throws.
            If (Not String.IsNullOrEmpty(Convert.ToString(row.Cells("colRestore").Value))) AndAlso (CBool(row.Cells("colRestore").Value) = True) Then
                Dim bd As New BaseData With {.id = CInt(row.Cells("colRowId").Value)}
                Dim badgeNo As String = Convert.ToString(row.Cells("colBadges").Value)
                ' HashSet.Add returns False on a repeat, so if two ticked rows both have badge
                ' number "100", the message shows and nothing is sent.
                If badgeNos.Add(badgeNo) Then
                    lstBadges.Add(bd)
                Else
                    MsgBox("Cannot restore two badges with the same badge number.")
                    Exit Sub
                End If
            End If
        Next

        Dim result As XPressEntry.ErrorResult = Await _restoreBadges.Invoke(lstBadges)

        Dim sErr As String = result.sErr
        ' On failure the dialog shows the message and stays open with the ticks kept, so the user can retry.
        If result.bRet Then
            ' Set before Close so the Closing handler lets the form close without asking.
            m_bSubmitting = True
            Me.Close()
        Else
            MsgBox(sErr)
        End If
    End Sub

    ''' <summary>
    ''' e.Cancel is set before any Await, so cancelling works. In the Yes branch the handler returns
    ''' at the Await, so the form closes while the empty-list call is still running.
    ''' </summary>
    Private Async Sub frmShowBadges_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If Not m_bSubmitting Then
            Dim result As MsgBoxResult = MsgBox("Would you like to keep all badges deleted?", MsgBoxStyle.YesNo)

            If result = MsgBoxResult.Yes Then
                Await _restoreBadges.Invoke(New List(Of BaseData))
            Else
                e.Cancel = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' The returned ErrorResult's bRet decides whether submit closes the form, and sErr is the
    ''' message shown when it doesn't.
    ''' </summary>
    Public Delegate Function RestoreBadgesDelegate(badgelist As List(Of BaseData)) As Task(Of XPressEntry.ErrorResult)

End Class
