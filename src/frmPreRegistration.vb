' Edits visitor pre-registration records by overriding frmBase hooks. LoadFormData fills the
' sponsor list with host users and registers the last name for validation, while ClearFields or
' LoadRecord place a blank or stored record in m_preRegData. GetData then copies the controls back
' into that same object, so one of those two must have run first or m_preRegData is Nothing. The
' remaining overrides give the data type, its display name and the expressions used for filtering.
Imports XPressEntry
Imports Ralvaria.Models
Imports Ralvaria.Forms
Imports Ralvaria.Utilities

Partial Public Class frmPreRegistration
    Inherits frmBase

    ''' <summary>
    ''' Kept from load to save so GetData writes into the same object, which keeps its id and any
    ''' fields this form does not show.
    ''' </summary>
    Private m_preRegData As PreRegistrationData = Nothing

    Sub New(ByVal api As IXPressEntryAPI, ByVal thisParentForm As frmAddEditInfo, ByVal settings As Configuration.ApplicationSettingsBase)
        MyBase.New(api, thisParentForm, settings)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    '
    '  Blank the m_preRegData record
    '
    Public Overrides Sub ClearFields()
        m_ID = -1
        m_preRegData = New PreRegistrationData
        ClearDataFields(Me)
        ' The picker takes the new record's default arrival date rather than keeping the previous
        ' record's date.
        dtpPreArrivalDate.Value = m_preRegData.arrival_date
    End Sub

    Public Overrides Sub SetFocus()
        Me.txtPreFirst.Focus()
    End Sub

    Public Overrides Async Function LoadFormData(ByVal opContext As OperationContextCollection) As Task(Of ErrorResult)
        ' The sponsors offered are the hosts: the users flagged is_host.
        Dim lstHosts As List(Of BaseData) = Await GetListAsync(ApplicationDataTypes.USERS, " deleted_at IS NULL AND is_host = 1 ", " last_name ASC, first_name ASC", opContext.CreateOperationId)
        ' Clearing first stops a repeated load from listing sponsors twice; a Nothing list leaves
        ' the combo empty.
        cboPreSponsor.Items.Clear()
        If lstHosts IsNot Nothing Then
            For Each host As UserData In lstHosts
                ' Each item shows "first last" and carries the host id, which LoadRecord selects
                ' by and GetData reads back.
                cboPreSponsor.Items.Add(New ItemWithID(host.first_name & " " & host.last_name, host.id))
            Next
        End If
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtPreLast, lblLastName))

        Return New ErrorResult
    End Function

    '
    '  Given a bd BaseData record from the database, prepare the screen with its contents
    '
    Public Overrides Function LoadRecord(ByVal bd As BaseData, ByRef sErr As String) As Boolean
        Dim bSuccess As Boolean = True

        Try
            '
            m_preRegData = CType(bd, PreRegistrationData)
            m_ID = bd.id
            '
            txtPreFirst.Text = m_preRegData.visitor_first_name
            txtPreLast.Text = m_preRegData.visitor_last_name
            txtPreEmail.Text = m_preRegData.visitor_email
            dtpPreArrivalDate.Value = m_preRegData.arrival_date
            ' A NumericUpDown throws when given a value outside its Minimum to Maximum range,
            ' which is also caught below.
            nudPreDays.Value = m_preRegData.days
            '
            ItemWithID.SetComboEntry(cboPreSponsor, m_preRegData.sponsor_id, False)
            '
        Catch ex As Exception
            bSuccess = False
            sErr = "Exception in Door record loading " & ex.Message
        End Try
        '
        Return bSuccess
    End Function

    '
    '  Take the fields from the dialog and put them back into a record for writing to the
    '  database when we are told by Form Base.
    Public Overrides Function GetData() As BaseData
        m_preRegData.visitor_first_name = txtPreFirst.Text.Trim
        m_preRegData.visitor_last_name = txtPreLast.Text.Trim
        m_preRegData.visitor_email = txtPreEmail.Text.Trim
        ' .Date drops the time of day, so only the calendar day is stored.
        m_preRegData.arrival_date = dtpPreArrivalDate.Value.Date
        m_preRegData.days = CInt(nudPreDays.Value)
        ' With no sponsor selected, -1 is stored as the sponsor id.
        If cboPreSponsor.SelectedIndex > -1 Then
            m_preRegData.sponsor_id = CInt(ItemWithID.GetComboIDValue(cboPreSponsor, Nothing))
        Else
            m_preRegData.sponsor_id = -1
        End If

        Return m_preRegData
    End Function

    Public Overrides Function getFilterFields() As List(Of String)
        Dim names As New List(Of String)
        '
        names.Add("visitor_first_name + ' ' + visitor_last_name")
        names.Add("visitor_last_name + ', ' + visitor_first_name")
        names.Add("sponsor_name")
        names.Add("visitor_last_name")
        names.Add("visitor_first_name")
        '
        Return names
    End Function

    Public Overrides Function GetApplicationDataType() As Ralvaria.Models.modXPEModelDataTypes.ApplicationDataTypes
        Return Ralvaria.Models.modXPEModelDataTypes.ApplicationDataTypes.PreRegistration
    End Function

    Public Overrides Function GetDataTypeName() As String
        Return "Pre-Registration"
    End Function

End Class
