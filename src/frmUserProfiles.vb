' Edits one user profile record inside a parent add/edit form. LoadFormData fills the badge layout
' combo and registers the name field for validation. LoadRecord copies a UserProfileData into the
' controls, VerifyGoodData checks the name, and GetData writes control values back into that same
' held object. ClearFields resets the controls and swaps in a new empty record. Holding Ctrl while
' turning the mouse wheel scales the form font.
Imports Ralvaria.Forms
Imports Ralvaria.Models
Imports Ralvaria.Utilities
Public Class frmUserProfiles

    ''' <summary>
    ''' The record being edited, which GetData mutates and returns instead of building a copy.
    ''' ClearFields or LoadRecord must set it before GetData is called.
    ''' </summary>
    Dim m_userProfileData As UserProfileData = Nothing
    Dim bClearingFields As Boolean = False

#Region "Class Override Functions"
    Public Sub New(ByVal api As XPressEntry.IXPressEntryAPI, ByVal thisParentForm As frmAddEditInfo, ByVal settings As System.Configuration.ApplicationSettingsBase)

        MyBase.New(api, thisParentForm, settings)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Overrides Sub ClearFields()
        bClearingFields = True

        m_ID = -1
        ' A fresh object, so a later GetData produces a new profile instead of altering the
        ' previously loaded one.
        m_userProfileData = New UserProfileData()
        txtUserProfileName.Text = ""
        chkProfileCanLogin.Checked = False
        cboBadgeLayout.SelectedIndex = -1

        ' Restores both handheld checkboxes to editable, so a blank record starts with every
        ' option available.
        chkProfileCanLogin.Enabled = True
        chkProfileHandheldAdmin.Checked = False
        chkProfileHandheldAdmin.Enabled = True
        chkIsDefault.Checked = False

        bClearingFields = False
    End Sub

    Public Overrides Sub SetFocus()
        txtUserProfileName.Focus()
    End Sub

    Public Overrides Async Function LoadFormData(ByVal opContext As XPressEntry.OperationContextCollection) As Task(Of XPressEntry.ErrorResult)

        With Me
            'Get a list of all the badge layouts to display
            Dim lstBadgeLayout As List(Of BaseData) = Await .GetListAsync(modXPEModelDataTypes.ApplicationDataTypes.BadgeLayout, "", opContext.CreateOperationId)

            'Populate the badge layouts in the combo box
            .cboBadgeLayout.Items.Clear()
            ' A Nothing or empty list leaves the combo empty. Clearing it first keeps repeated
            ' loads from duplicating entries.
            If lstBadgeLayout IsNot Nothing AndAlso lstBadgeLayout.Count > 0 Then
                For Each li In lstBadgeLayout
                    With CType(li, BadgeLayoutData)
                        ' The display text is the layout name and the ID is stored as a string.
                        ' SetComboEntry and GetComboIDValue match on this ID.
                        Me.cboBadgeLayout.Items.Add(New ItemWithID(.name, CStr(.id)))
                    End With
                Next
            End If

            'Set the validator on the name field
            .m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(.txtUserProfileName, .lblUserProfileName))

            Return New XPressEntry.ErrorResult
        End With

    End Function

    Public Overrides Function LoadRecord(bd As BaseData, ByRef sErr As String) As Boolean
        Dim bVal As Boolean = True

        ' Marks population in progress. It is reset on both paths, because the line after Try runs
        ' even after the Catch.
        m_bRecordLoading = True

        'Clear any existing data
        ClearFields()

        Try
            ' A record that is not a UserProfileData throws here and its message goes to sErr.
            ' ClearFields has already replaced the held record, so that failure leaves the form
            ' blank.
            m_userProfileData = CType(bd, UserProfileData)
            m_ID = bd.id

            'Populate the object
            txtUserProfileName.Text = m_userProfileData.name

            chkProfileCanLogin.Checked = m_userProfileData.can_login_handheld
            chkProfileHandheldAdmin.Checked = m_userProfileData.is_handheld_admin
            chkIsDefault.Checked = m_userProfileData.is_default

            ItemWithID.SetComboEntry(cboBadgeLayout, m_userProfileData.badge_layout_id, False)
        Catch ex As Exception
            sErr = ex.Message
            bVal = False
            m_bRecordLoading = False
        End Try
        m_bRecordLoading = False

        Return bVal
    End Function

    Public Overrides Function GetData() As BaseData
        m_userProfileData.name = txtUserProfileName.Text.Trim

        m_userProfileData.can_login_handheld = chkProfileCanLogin.Checked
        m_userProfileData.is_handheld_admin = chkProfileHandheldAdmin.Checked
        m_userProfileData.is_default = chkIsDefault.Checked

        ' -1 is the fallback passed for when the combo yields no layout ID.
        m_userProfileData.badge_layout_id = NullToInteger(ItemWithID.GetComboIDValue(cboBadgeLayout, Nothing), -1)

        Return m_userProfileData
    End Function

    Public Overrides Function VerifyGoodData(ByRef sErr As String) As Boolean
        Dim bVal As Boolean = True


        ' The length limit is 255 characters and is checked first, returning early without the
        ' other checks.
        If Not VerifyNameLength("User Profiles", txtUserProfileName, sErr, 255) Then
            Return False
        End If

        ' The duplicate check runs only after the required-field check passes. It compares the
        ' trimmed name against existing UserProfile names.
        bVal = VerifyData(m_lstControlsToValidate, sErr)
        If bVal Then
            bVal = VerifyDuplicate(m_userProfileData, modXPEModelDataTypes.ApplicationDataTypes.UserProfile, "name", txtUserProfileName.Text.Trim, sErr)
        End If

        Return bVal
    End Function

    Public Overrides Function GetApplicationDataType() As modXPEModelDataTypes.ApplicationDataTypes
        Return modXPEModelDataTypes.ApplicationDataTypes.UserProfile
    End Function

    Public Overrides Function GetDataTypeName() As String
        Return "User Profiles"
    End Function

#End Region


    'Zoom in & Zoom out with control button and mouse wheel
    Sub ZoomIn(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Uses equality, so Ctrl combined with Shift or Alt does nothing.
        If ModifierKeys = Keys.Control Then
            Dim FontSize As Single = Me.Font.Size
            Const StepSize As Single = 2
            Dim MinSize As Single = 8.25
            Dim MaxSize As Single = 17
            ' The bound is tested before stepping. From 8.25 the size goes 10.25, 12.25, 14.25,
            ' 16.25, then 18.25, because 16.25 is still below 17. Zooming out from 10.25 lands on
            ' 8.25 and stops.
            If e.Delta > 0 Then
                If FontSize < MaxSize Then
                    Me.Font = New Drawing.Font(Me.Font.FontFamily.Name, FontSize + StepSize, Me.Font.Style)
                End If
            Else
                If FontSize > MinSize Then
                    Me.Font = New Drawing.Font(Me.Font.FontFamily.Name, FontSize - StepSize, Me.Font.Style)
                End If
            End If
        End If
    End Sub

End Class
