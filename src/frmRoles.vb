' Edits one role record for a parent add/edit form. LoadFormData fills the client-settings combo
' and registers the name box for validation. LoadRecord copies a RoleData into the controls, and
' GetData writes the controls back into that same object. VerifyGoodData checks the name, the
' admin restriction and duplicates. The checkbox handlers keep the permissions consistent: admin
' forces add/edit, add/edit forces view, and view forces enter/exit. The bClearingFields and
' m_bRecordLoading flags stop these cascades while the code fills the form.
Imports System.Configuration
Imports Ralvaria.Forms
Imports Ralvaria.Models
Imports XPressEntry
Imports Ralvaria.Utilities
Imports Ralvaria.Authentication

Public Class frmRoles
    Inherits frmBase
    ''' <summary>
    ''' The record being edited; GetData changes and returns this same instance, so fields not bound
    ''' to controls (such as id) pass through unchanged.
    ''' </summary>
    Dim m_roleData As RoleData = Nothing
    ''' <summary>
    ''' True only while ClearFields runs, so the CheckedChanged handlers ignore its resets.
    ''' </summary>
    Dim bClearingFields As Boolean = False
    ''' <summary>
    ''' Whether the role lacked admin when loaded, and True after ClearFields; VerifyGoodData uses
    ''' it so a non-admin user can keep an existing admin role's flag but cannot grant it.
    ''' </summary>
    Dim m_bRoleWasNonAdmin As Boolean = False
    ''' <summary>
    ''' When True, LoadRecord disables the admin checkbox.
    ''' </summary>
    Dim bIsLoggedInUserRole As Boolean = False

    Sub New(ByVal api As IXPressEntryAPI, ByVal thisParentForm As frmAddEditInfo, ByVal settings As ApplicationSettingsBase)
        MyBase.New(api, thisParentForm, settings)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub ClearFields()
        bClearingFields = True
        ' Resets the id and record object so nothing from the previously shown role survives.
        m_ID = -1
        m_roleData = New RoleData
        m_bRoleWasNonAdmin = True

        txtRoleName.Text = ""
        chkIsDefault.Checked = False
        chkRoleIsAdmin.Checked = False
        chkRoleCanAddEditRecords.Checked = False
        chkRoleCanEnterExitUsers.Checked = False
        chkRoleCanViewRecords.Checked = False
        chkRoleCanPrint.Checked = False
        chkRoleCanSetBadgeStatus.Checked = False
        cboRoleClientSettings.SelectedIndex = -1

        ' Re-enabled because LoadRecord locks every box for admin roles and the cascades lock
        ' dependent boxes.
        chkIsDefault.Enabled = True
        chkRoleIsAdmin.Enabled = True
        chkRoleCanAddEditRecords.Enabled = True
        chkRoleCanViewRecords.Enabled = True
        chkRoleCanEnterExitUsers.Enabled = True
        chkRoleCanSetBadgeStatus.Enabled = True
        chkRoleCanPrint.Enabled = True
        bClearingFields = False
    End Sub

    Public Overrides Sub SetFocus()
        ' Set focus to Role Name
        txtRoleName.Focus()
    End Sub

    Public Overrides Async Function LoadFormData(ByVal opContext As OperationContextCollection) As Task(Of ErrorResult)
        Dim lstData As List(Of BaseData) = Await GetListAsync(ApplicationDataTypes.CLIENTSETTINGS, "", opContext.CreateOperationId)

        ' Cleared first so repeated loads don't accumulate entries.
        cboRoleClientSettings.Items.Clear()

        If lstData IsNot Nothing AndAlso lstData.Count > 0 Then
            For Each clientSetting As ClientSettingsData In lstData
                ' Each entry stores the name with its id so GetData can read the id back.
                cboRoleClientSettings.Items.Add(New ItemWithID(clientSetting.name, clientSetting.id))
            Next
        End If

        ' Pairs the name box with its label for VerifyData in VerifyGoodData.
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtRoleName, lblRoleName))

        Return New ErrorResult
    End Function

    Public Overrides Function LoadRecord(ByVal bd As BaseData, ByRef sErr As String) As Boolean
        Dim bRet As Boolean = True
        ' Suppresses the checkbox cascades while record values are assigned.
        m_bRecordLoading = True

        ClearFields()

        Try
            ' bd is converted to RoleData; a different type throws here and is reported through
            ' sErr with a False result.
            m_roleData = bd
            m_ID = bd.id

            ' Role id 1 cannot be deleted while it is admin; any other role, including a non-admin
            ' id 1, re-enables the button.
            If m_ID = 1 AndAlso m_roleData.is_admin Then
                m_parentForm.btnDelete_Restore.Enabled = False
            Else
                m_parentForm.btnDelete_Restore.Enabled = True
            End If

            If m_roleData.is_admin Then
                chkIsDefault.Checked = False
                chkRoleIsAdmin.Checked = True
                chkRoleCanAddEditRecords.Checked = True
                chkRoleCanViewRecords.Checked = True
                chkRoleCanEnterExitUsers.Checked = True
                chkRoleCanSetBadgeStatus.Checked = True
                chkRoleCanPrint.Checked = True
                chkIsDefault.Enabled = False
                chkRoleIsAdmin.Enabled = False
                chkRoleCanAddEditRecords.Enabled = False
                chkRoleCanViewRecords.Enabled = False
                chkRoleCanEnterExitUsers.Enabled = False
                chkRoleCanSetBadgeStatus.Enabled = False
                chkRoleCanPrint.Enabled = False
            End If

            txtRoleName.Text = m_roleData.name

            chkIsDefault.Checked = m_roleData.is_default

            chkRoleIsAdmin.Checked = m_roleData.is_admin
            chkRoleIsAdmin.Enabled = Not (bIsLoggedInUserRole)

            ' Taken from the stored record, not the checkbox, so later ticking doesn't change it.
            m_bRoleWasNonAdmin = Not (m_roleData.is_admin)
            chkRoleCanAddEditRecords.Checked = m_roleData.can_edit_records
            chkRoleCanEnterExitUsers.Checked = m_roleData.can_enter_exit_users
            chkRoleCanViewRecords.Checked = m_roleData.can_view_records
            chkRoleCanPrint.Checked = m_roleData.can_print_badges
            chkRoleCanSetBadgeStatus.Checked = m_roleData.can_set_badge_status

            ItemWithID.SetComboEntry(cboRoleClientSettings, m_roleData.client_settings_id, False)
        Catch ex As Exception
            sErr = ex.Message
            bRet = False
            m_bRecordLoading = False
        End Try

        ' Also cleared here, so the flag is reset whether or not the Try failed.
        m_bRecordLoading = False
        Return bRet

    End Function

    Public Overrides Function GetData() As BaseData
        m_roleData.name = txtRoleName.Text
        m_roleData.is_default = chkIsDefault.Checked
        m_roleData.is_admin = chkRoleIsAdmin.Checked
        m_roleData.can_edit_records = chkRoleCanAddEditRecords.Checked
        m_roleData.can_enter_exit_users = chkRoleCanEnterExitUsers.Checked
        m_roleData.can_view_records = chkRoleCanViewRecords.Checked
        m_roleData.can_print_badges = chkRoleCanPrint.Checked
        m_roleData.can_set_badge_status = chkRoleCanSetBadgeStatus.Checked
        ' With no combo selection, the Nothing default becomes -1 through NullToInteger.
        m_roleData.client_settings_id = NullToInteger(ItemWithID.GetComboIDValue(cboRoleClientSettings, Nothing), -1)

        Return m_roleData
    End Function

    Public Overrides Function VerifyGoodData(ByRef sErr As String) As Boolean
        Dim bRet As Boolean = True

        ' Names over 255 characters fail at once; the helper fills sErr.
        If VerifyNameLength("Roles", txtRoleName, sErr, 255) = False Then
            Return False
        End If

        bRet = VerifyData(m_lstControlsToValidate, sErr)

        ' Runs even when VerifyData failed and replaces its message. Example: a non-admin user
        ' ticks admin on a new role (m_bRoleWasNonAdmin True) and is rejected; editing a role that
        ' was already admin passes.
        If LoggedInUser.IsAdmin = False And m_bRoleWasNonAdmin = True And chkRoleIsAdmin.Checked = True Then
            sErr = "Only an admin can create an admin role."
            ' Unticking raises chkRoleIsAdmin_CheckedChanged, which re-enables the add/edit box.
            chkRoleIsAdmin.Checked = False
            Return False
        End If

        If bRet Then
            ' The duplicate-name lookup runs only when the earlier checks passed.
            bRet = VerifyDuplicate(m_roleData, ApplicationDataTypes.ROLES, "name", txtRoleName.Text, sErr)
        End If

        Return bRet
    End Function


    Public Overrides Function GetApplicationDataType() As ApplicationDataTypes
        Return ApplicationDataTypes.ROLES
    End Function

    Public Overrides Function GetDataTypeName() As String
        Return "Roles"
    End Function

    ''' <summary>
    ''' Cascades down the hierarchy admin, add/edit, view, enter/exit; each level ticks and locks
    ''' the next and clears the default box. Is compares Name string references, which match because
    ''' chk is the same control.
    ''' </summary>
    Private Sub RoleChecked(ByRef chk As CheckBox)
        If chk.Name Is chkRoleIsAdmin.Name Then
            'if we're an admin then we can do everything
            'uncheck chkIsDefault as we can't be default
            chkIsDefault.Checked = False

            'set chkRoleCanAddEditRecords to true and disable it
            chkRoleCanAddEditRecords.Checked = True
            chkRoleCanAddEditRecords.Enabled = False
            ' Called directly because setting Checked raises CheckedChanged only when the value
            ' changes; if the box was already ticked, the cascade would stop here.
            RoleChecked(chkRoleCanAddEditRecords)
            Exit Sub
        End If

        If chk.Name Is chkRoleCanAddEditRecords.Name Then
            'if we can add edit records then we must be able to view
            'uncheck chkIsDefault as we can't be default
            chkIsDefault.Checked = False

            'set chkRoleCanViewRecords to true and disable it
            chkRoleCanViewRecords.Checked = True
            chkRoleCanViewRecords.Enabled = False
            ' Runs before the lines below, so the badge-status box re-enabled by the view branch
            ' is locked again; it stays locked only under add/edit.
            RoleChecked(chkRoleCanViewRecords)

            'if we're in the operator role then we should be forced to set badge status
            chkRoleCanSetBadgeStatus.Enabled = False
            chkRoleCanSetBadgeStatus.Checked = True
            chkRoleCanPrint.Enabled = False
            chkRoleCanPrint.Checked = True

            Exit Sub
        End If

        If chk.Name Is chkRoleCanViewRecords.Name Then
            'if we can view a record we can enter exit users
            'uncheck chkIsDefault as we can't be default
            chkIsDefault.Checked = False

            'set chkRoleCanEnterExitUsers to true and disable it
            chkRoleCanEnterExitUsers.Checked = True
            chkRoleCanEnterExitUsers.Enabled = False

            ' A role that can only view may still choose badge status freely.
            chkRoleCanSetBadgeStatus.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only re-enables the next level and leaves its tick as it was. Unticking admin, for example,
    ''' leaves add/edit ticked but editable.
    ''' </summary>
    Private Sub RoleUnChecked(ByRef chk As CheckBox)
        If chk.Name Is chkRoleIsAdmin.Name Then
            'if we arent an admin then enable chkRoleCanAddEditRecords
            chkRoleCanAddEditRecords.Enabled = True
            Exit Sub
        End If

        If chk.Name Is chkRoleCanAddEditRecords.Name Then
            'if we cant add edit records then re-enable chkRoleCanViewRecords, chkRoleCanSetBadgeStatus and chkRoleCanPrint
            chkRoleCanViewRecords.Enabled = True
            chkRoleCanSetBadgeStatus.Enabled = True
            chkRoleCanPrint.Enabled = True
            Exit Sub
        End If

        If chk.Name Is chkRoleCanViewRecords.Name Then
            'if we cant view records then re-enable chkRoleCanEnterExitUsers
            chkRoleCanEnterExitUsers.Enabled = True
            Exit Sub
        End If
    End Sub

    Private Sub chkRoleIsAdmin_CheckedChanged() Handles chkRoleIsAdmin.CheckedChanged
        ' Skips cascades triggered by ClearFields or LoadRecord setting Checked.
        If bClearingFields OrElse m_bRecordLoading Then Exit Sub

        If chkRoleIsAdmin.Checked Then
            RoleChecked(chkRoleIsAdmin)
        Else
            RoleUnChecked(chkRoleIsAdmin)
        End If
    End Sub

    Private Sub chkRoleCanAddEditRecords_CheckedChanged() Handles chkRoleCanAddEditRecords.CheckedChanged
        ' Same guard as the admin handler.
        If bClearingFields OrElse m_bRecordLoading Then Exit Sub

        If chkRoleCanAddEditRecords.Checked Then
            RoleChecked(chkRoleCanAddEditRecords)
        Else
            RoleUnChecked(chkRoleCanAddEditRecords)
        End If
    End Sub

    Private Sub chkRoleCanViewRecords_CheckedChanged() Handles chkRoleCanViewRecords.CheckedChanged
        ' Same guard as the admin handler.
        If bClearingFields OrElse m_bRecordLoading Then Exit Sub

        If chkRoleCanViewRecords.Checked Then
            RoleChecked(chkRoleCanViewRecords)
        Else
            RoleUnChecked(chkRoleCanViewRecords)
        End If

    End Sub

    ''' <summary>
    ''' Ctrl+wheel changes the form font by 2 points. The limit is checked before adding, so growth
    ''' can pass 17: 8.25, 10.25 and so on up to 16.25, then 18.25, where it stops. Shrinking stops
    ''' back at 8.25.
    ''' </summary>
    Public Sub ZoomIn(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        If Control.ModifierKeys = Keys.Control Then
            Dim controlFontSize = Font.Size
            Dim minimumSize As Single = 8.25F
            Dim maximumSize As Single = 17
            If e.Delta > 0 Then
                If controlFontSize < maximumSize Then
                    Me.Font = New System.Drawing.Font(Font.FontFamily.Name, controlFontSize + 2, Font.Style)
                End If
            Else
                If controlFontSize > minimumSize Then
                    Me.Font = New System.Drawing.Font(Font.FontFamily.Name, controlFontSize - 2, Font.Style)
                End If
            End If
        End If
    End Sub

End Class
