Imports Ralvaria.Models
Imports Ralvaria.Utilities
Imports Ralvaria.Utilities.Logging
Imports XPressEntry

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmUsers
    Inherits frmBase
    ''' <summary>
    ''' Adds each selected group the user does not already have. The same GroupUserData object goes
    ''' into both the selected list box and m_lstGroupUsers, so the two stay paired.
    ''' </summary>
    Private Sub btnGroupsUsersAdd_Click(sender As Object, e As EventArgs)
        Try
            ' SelectedIndex is -1 when nothing is selected. Then nothing is added and the record
            ' is not marked dirty.
            If lstGroupsUsers.SelectedIndex >= 0 Then

                For Each item As Ralvaria.Forms.ItemWithID In lstGroupsUsers.SelectedItems

                    If CType(m_lstGroupUsers.Find(Function(gu) gu.group_id = item.ID), GroupData) Is Nothing Then

                        Dim oGroupUser As New GroupUserData()
                        oGroupUser.user_id = m_ID
                        Dim sName As String = item.Name
                        Dim bi As Integer = item.ID

                        oGroupUser.group_id = bi

                        ' Every new link is shown with "-1" as its item ID.
                        lstGroupsUsersSelected.Items.Add(New ItemWithIDAndBaseData(sName, CStr(-1), oGroupUser))

                        m_lstGroupUsers.Add(oGroupUser)
                    End If
                Next

                ' This runs once per click, even when every selected group was already assigned
                ' and nothing was added.
                RecordIsDirtySub()
            End If
        Catch ex As Exception
            ' Errors are only logged. Items added before the failure stay in both the list box and
            ' m_lstGroupUsers.
            DatabaseLogger.AddToDatabaseLog("Error in group to user : " & GetExceptionText(ex))
        End Try
    End Sub
    Private Sub btnGroupsUsersRemove_Click(sender As Object, e As EventArgs)
        RemoveSelectedFromListBox(lstGroupsUsersSelected)
    End Sub

    ''' <summary>
    ''' Works the same way as the group add, for timezones and m_lstTimezoneUsers.
    ''' </summary>
    Private Sub btnUserTimezonesAdd_Click(sender As Object, e As EventArgs)
        Try
            If lstTimezones.SelectedIndex >= 0 Then

                For Each item As Ralvaria.Forms.ItemWithID In lstTimezones.SelectedItems

                    If CType(m_lstTimezoneUsers.Find(Function(tu) tu.timezone_id = item.ID), TimezoneData) Is Nothing Then

                        Dim oTimezoneUser As New TimezonesUserData
                        oTimezoneUser.user_id = m_ID
                        Dim sName = item.Name
                        Dim bi As Integer = item.ID

                        oTimezoneUser.timezone_id = bi

                        lstUserTimezonesSelected.Items.Add(New ItemWithIDAndBaseData(sName, CStr(-1), oTimezoneUser))

                        m_lstTimezoneUsers.Add(oTimezoneUser)
                    End If
                Next

                RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Error in timezone to user : " & GetExceptionText(ex))
        End Try
    End Sub
    Private Sub btnUserTimezonesRemove_Click(sender As Object, e As EventArgs)
        RemoveSelectedFromListBox(lstUserTimezonesSelected)
    End Sub

    ''' <summary>
    ''' Works the same way as the group add, for vehicle types and m_lstVehicleTypesUsers.
    ''' </summary>
    Private Sub btnUserVehicleTypesAdd_Click(sender As Object, e As EventArgs)
        Try
            If lstVehicleTypes.SelectedIndex >= 0 Then

                For Each item As Ralvaria.Forms.ItemWithID In lstVehicleTypes.SelectedItems

                    If CType(m_lstVehicleTypesUsers.Find(Function(tu) tu.vehicle_type_id = item.ID), VehicleTypeData) Is Nothing Then

                        Dim oVehicleTypeUser As New UserVehicleTypeData
                        oVehicleTypeUser.user_id = m_ID
                        Dim sName = item.Name
                        Dim bi As Integer = item.ID

                        oVehicleTypeUser.vehicle_type_id = bi

                        lstUserVehicleTypesSelected.Items.Add(New ItemWithIDAndBaseData(sName, CStr(-1), oVehicleTypeUser))

                        m_lstVehicleTypesUsers.Add(oVehicleTypeUser)
                    End If
                Next

                RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Error in vehicle type to user : " & GetExceptionText(ex))
        End Try
    End Sub
    Private Sub btnUserVehicleTypesRemove_Click(sender As Object, e As EventArgs)
        RemoveSelectedFromListBox(lstUserVehicleTypesSelected)
    End Sub


    ''' <summary>
    ''' The one timezone picked in lstUsersZonesTimezones is applied to every zone added in this
    ''' click.
    ''' </summary>
    Private Sub btnUsersZonesAdd_Click(sender As Object, e As EventArgs)
        Try
            If lstZones.SelectedIndex >= 0 Then

                For Each item As Ralvaria.Forms.ItemWithID In lstZones.SelectedItems

                    Dim itemTimeZone As Ralvaria.Forms.ItemWithID = Nothing

                    ' With no timezone selected, itemTimeZone stays Nothing and each zone is added
                    ' without a timezone.
                    If lstUsersZonesTimezones.SelectedIndex > -1 Then

                        itemTimeZone = lstUsersZonesTimezones.SelectedItem

                    End If

                    ' Duplicates are found by zone id alone. A zone already assigned is skipped
                    ' even when a different timezone is picked.
                    If CType(m_lstZonesUsers.Find(Function(z) z.zone_id = item.ID), UserZoneData) Is Nothing Then

                        Dim oZoneUser As New UserZoneData
                        oZoneUser.user_id = m_ID
                        Dim sName As String = item.Name

                        Dim bi As Integer = item.ID
                        oZoneUser.zone_id = bi

                        ' A timezone ID of -1 counts as no timezone. Otherwise its name is added
                        ' to the text, e.g. "Lobby (Night)".
                        If itemTimeZone IsNot Nothing AndAlso itemTimeZone.ID > -1 Then

                            oZoneUser.timezone_id = itemTimeZone.ID
                            sName += " (" & itemTimeZone.Name & ")"

                        End If

                        lstUsersZonesSelected.Items.Add(New ItemWithIDAndBaseData(sName, CStr(-1), oZoneUser))

                        m_lstZonesUsers.Add(oZoneUser)

                    End If
                Next

                RecordIsDirtySub()
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Error in zone/timezone to user : " & GetExceptionText(ex))
        End Try
    End Sub
    Private Sub btnUsersZonesRemove_Click(sender As Object, e As EventArgs)
        RemoveSelectedFromListBox(lstUsersZonesSelected)
    End Sub

    Private Sub ClearPrintSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs)

        PrinterSettingsChangedHandler("")

        ' bp may be Nothing. Then only the handler call above takes effect.
        If bp IsNot Nothing Then

            bp.SerializedPrinterSettings = ""
        End If
    End Sub
End Class
