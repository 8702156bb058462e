Imports System.Reflection
Imports XPressEntry
Imports Ralvaria.Forms
Imports Ralvaria.Models

''' <summary>
''' The common editor the record forms are built for: it docks one iCRUDInterface form, lists the
''' records of its data type (with a filter over the form's getFilterFields) and drives the form
''' through add, select, save, delete and restore.
''' </summary>
Public Class frmAddEditInfo

    Public m_Parent As Form = Nothing
    Private m_iAPI As IXPressEntryAPI = Nothing
    Private m_Settings As cSettingsVariables = Nothing
    Private WithEvents m_frmRecord As frmBase = Nothing
    Private m_bdCurrent As BaseData = Nothing
    Private m_bLoaded As Boolean = False

    ''' <summary>Shows a message to the user; a test may replace it.</summary>
    Public ShowMessage As Action(Of String) = Sub(s) MsgBox(s, MsgBoxStyle.Exclamation, Text)

    Public Sub New(api As IXPressEntryAPI, settings As cSettingsVariables, Optional parent As Form = Nothing)
        InitializeComponent()
        m_iAPI = api
        m_Settings = settings
        m_Parent = parent
    End Sub

    ''' <summary>Docks the record form into the editor's tab.</summary>
    Public Function HostForm(frm As frmBase) As Boolean
        Dim sErr As String = ""
        m_frmRecord = frm
        tpRecord.Text = frm.GetDataTypeName()
        Text = frm.GetDataTypeName()
        If Not frm.DockIntoHostForm(tpRecord, sErr) Then
            ShowMessage(sErr)
            Return False
        End If
        Return True
    End Function

    ''' <summary>Hands the settings to the form, loads its lists once, then lists the records and starts a new one.</summary>
    Public Async Function LoadEditorAsync() As Task
        If m_bLoaded OrElse m_frmRecord Is Nothing Then Return
        m_bLoaded = True
        m_frmRecord.UpdateSettings(m_Settings)
        Dim result As ErrorResult = Await m_frmRecord.LoadFormData(New OperationContextCollection())
        If result IsNot Nothing AndAlso Not result.bRet AndAlso Not String.IsNullOrEmpty(result.sErr) Then ShowMessage(result.sErr)
        RefreshList()
        AddNew()
    End Function

    Private Async Sub frmAddEditInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Await LoadEditorAsync()
    End Sub

    ''' <summary>Lists the records of the form's type, deleted ones when asked, narrowed by the filter text.</summary>
    Public Sub RefreshList()
        Dim sErr As String = ""
        Dim sWhere As String = If(chkShowDeleted.Checked, " deleted_at IS NOT NULL ", " deleted_at IS NULL ")
        Dim params As New Dictionary(Of String, Object)
        Dim fields As List(Of String) = m_frmRecord.getFilterFields()
        If txtFilter.Text.Trim() <> "" AndAlso fields IsNot Nothing AndAlso fields.Count > 0 Then
            sWhere &= " AND (" & String.Join(" OR ", fields.Select(Function(f) "(" & f & ") LIKE @filter")) & ")"
            params("@filter") = "%" & txtFilter.Text.Trim() & "%"
        End If
        Dim lst As List(Of BaseData) = m_iAPI.FindDataObjects(m_frmRecord.GetApplicationDataType(), sWhere, params, "", sErr)
        lstRecords.BeginUpdate()
        lstRecords.Items.Clear()
        If lst IsNot Nothing Then
            For Each bd In lst
                lstRecords.Items.Add(New ItemWithIDAndBaseData(GetDisplayText(bd, fields), bd.id, bd))
            Next
        ElseIf sErr <> "" Then
            ShowMessage(sErr)
        End If
        lstRecords.EndUpdate()
    End Sub

    ''' <summary>The record's name, or else the values of its plain filter fields.</summary>
    Private Function GetDisplayText(bd As BaseData, fields As List(Of String)) As String
        Dim names As New List(Of String) From {"name"}
        If fields IsNot Nothing Then names.AddRange(fields)
        Dim parts As New List(Of String)
        For Each f In names
            Dim p As PropertyInfo = bd.GetType().GetProperty(f.Trim())
            Dim v As Object = If(p Is Nothing, Nothing, p.GetValue(bd))
            If v IsNot Nothing AndAlso v.ToString() <> "" Then
                If f = "name" Then Return v.ToString()
                If Not parts.Contains(v.ToString()) Then parts.Add(v.ToString())
            End If
        Next
        Return If(parts.Count > 0, String.Join(" ", parts), "#" & bd.id)
    End Function

    ''' <summary>Clears the form for a new record.</summary>
    Public Sub AddNew()
        m_bdCurrent = Nothing
        lstRecords.ClearSelected()
        m_frmRecord.RecordLoading = True
        m_frmRecord.ClearFields()
        m_frmRecord.RecordLoading = False
        btnSave.Enabled = False
        btnDelete_Restore.Enabled = False
        btnDelete_Restore.Text = "Delete"
        m_frmRecord.SetFocus()
    End Sub

    ''' <summary>Loads the record with its dependencies into the form.</summary>
    Public Function SelectRecord(iID As Integer) As Boolean
        Dim sErr As String = ""
        Dim bd As BaseData = m_iAPI.GetDataObject(m_frmRecord.GetApplicationDataType(), iID, "")
        If bd Is Nothing Then Return False
        m_bdCurrent = bd
        btnDelete_Restore.Enabled = True
        btnDelete_Restore.Text = If(bd.deleted_at Is Nothing, "Delete", "Restore")
        m_frmRecord.DependenciesRemoved.Clear()
        m_frmRecord.RecordLoading = True
        Dim bOK As Boolean = m_frmRecord.LoadRecord(bd, sErr)
        m_frmRecord.RecordLoading = False
        btnSave.Enabled = False
        If Not bOK Then ShowMessage(sErr)
        Return bOK
    End Function

    ''' <summary>Validates and stores the form's record with its dependencies; False with the form's message when refused.</summary>
    Public Function SaveRecord() As Boolean
        Dim sErr As String = ""
        If Not m_frmRecord.VerifyGoodData(sErr) Then
            ShowMessage(sErr)
            Return False
        End If
        Dim bd As BaseData = m_frmRecord.GetData()
        Dim deps As List(Of BaseData) = m_frmRecord.getDependencyList(bd.id)
        If Not m_iAPI.SaveDataObject(bd, deps, m_frmRecord.DependenciesRemoved, sErr) Then
            ShowMessage(sErr)
            Return False
        End If
        m_frmRecord.DependenciesRemoved.Clear()
        m_frmRecord.ID = bd.id
        m_frmRecord.PostSave()
        RefreshList()
        SelectRecord(bd.id)
        Return True
    End Function

    ''' <summary>Soft-deletes the selected record, or restores a deleted one, when the form agrees.</summary>
    Public Function DeleteOrRestoreRecord() As Boolean
        Dim sErr As String = ""
        If m_bdCurrent Is Nothing Then Return False
        Dim bOK As Boolean
        If m_bdCurrent.deleted_at Is Nothing Then
            bOK = m_frmRecord.VerifyRecordDeletable(m_bdCurrent, sErr) AndAlso m_iAPI.DeleteDataObject(m_bdCurrent, sErr)
        Else
            bOK = m_frmRecord.VerifyRecordRestorable(m_bdCurrent, sErr) AndAlso m_iAPI.RestoreDataObject(m_bdCurrent, sErr)
        End If
        If Not bOK Then
            ShowMessage(sErr)
            Return False
        End If
        RefreshList()
        AddNew()
        Return True
    End Function

    Public Sub DisableTabControls(tp As TabPage)
        SetTabControlsEnabled(tp, False)
    End Sub

    Public Sub EnableTabControls(tp As TabPage)
        SetTabControlsEnabled(tp, True)
    End Sub

    Private Sub SetTabControlsEnabled(tp As TabPage, bEnabled As Boolean)
        If tp Is Nothing Then Return
        For Each ctl As Control In tp.Controls
            ctl.Enabled = bEnabled
        Next
    End Sub

    Private Sub m_frmRecord_RecordIsDirty() Handles m_frmRecord.RecordIsDirty
        btnSave.Enabled = True
    End Sub

    Private Sub m_frmRecord_NavigateToRecord(XPEType As ApplicationDataTypes, ID As Integer, PreviousRecord As BaseData) Handles m_frmRecord.NavigateToRecord
        If XPEType = m_frmRecord.GetApplicationDataType() Then SelectRecord(ID)
        m_frmRecord.RecordLoading = False
    End Sub

    Private Sub lstRecords_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstRecords.SelectedIndexChanged
        Dim itm As ItemWithIDAndBaseData = TryCast(lstRecords.SelectedItem, ItemWithIDAndBaseData)
        If itm IsNot Nothing AndAlso (m_bdCurrent Is Nothing OrElse m_bdCurrent.id <> itm.ID) Then SelectRecord(itm.ID)
    End Sub

    Private Sub txtFilter_TextChanged(sender As Object, e As EventArgs) Handles txtFilter.TextChanged
        RefreshList()
    End Sub

    Private Sub chkShowDeleted_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowDeleted.CheckedChanged
        RefreshList()
        AddNew()
    End Sub

    Private Sub btnAddNew_Click(sender As Object, e As EventArgs) Handles btnAddNew.Click
        AddNew()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveRecord()
    End Sub

    Private Sub btnDelete_Restore_Click(sender As Object, e As EventArgs) Handles btnDelete_Restore.Click
        DeleteOrRestoreRecord()
    End Sub
End Class
