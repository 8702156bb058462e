Imports System.Windows.Forms
Imports XPressEntry
Imports Ralvaria.Models
Imports Ralvaria.Forms
Imports Ralvaria.Utilities.Logging
Imports System.Configuration

''' <summary>
''' Base for record edit forms that are docked inside a host form. It keeps the API service, parent
''' form and settings, hooks change events on editable child controls so edits raise RecordIsDirty,
''' and gives derived forms list lookups, field clearing, required-field checks and duplicate checks
''' to use from their iCRUDInterface members.
''' </summary>
Public MustInherit Class frmBase
    Inherits frmRTLBase
    Implements iCRUDInterface


    'add, edit, delete

    Protected m_parentForm As frmAddEditInfo = Nothing
    ''' <summary>
    ''' Used by GetList and GetListAsync. The parameterless constructor leaves it Nothing, so
    ''' GetList then logs the resulting exception and returns Nothing, and GetListAsync returns a
    ''' faulted task.
    ''' </summary>
    Protected m_cXPEAPIService As IXPressEntryAPI = Nothing
    Protected m_Mysettings As ApplicationSettingsBase = Nothing
    ''' <summary>
    ''' Set only through UpdateSettings, unlike m_Mysettings, which comes from the constructor.
    ''' </summary>
    Protected m_Settings As cSettingsVariables = Nothing
    Protected m_ID As Integer
    ''' <summary>
    ''' While True, RecordIsDirtySub raises nothing and VerifyData passes every field.
    ''' NavigateToRecordSub sets it to True, and it is cleared through the RecordLoading property.
    ''' </summary>
    Protected m_bRecordLoading As Boolean
    ''' <summary>
    ''' Pairs of (edit control, label control). The label's Text names the field in error messages,
    ''' and an empty label text makes the field exempt from the empty and not-selected checks in
    ''' VerifyData.
    ''' </summary>
    Protected m_lstControlsToValidate As New List(Of KeyValuePair(Of Control, Control))
    ' Reference lists the record forms load in LoadFormData and fill their lists from.
    Protected m_lstReaders As List(Of BaseData) = Nothing
    Protected m_lstTimezones As List(Of BaseData) = Nothing
    Protected m_lstZones As List(Of BaseData) = Nothing
    Protected m_lstHolidays As List(Of BaseData) = Nothing

    ''' <summary>
    ''' Raised only by RecordIsDirtySub, and only when no record is loading.
    ''' </summary>
    Public Event RecordIsDirty() Implements iCRUDInterface.RecordIsDirty
    Public Event NavigateToRecord(XPEType As modXPEModelDataTypes.ApplicationDataTypes, ID As Integer, PreviousRecord As BaseData) Implements iCRUDInterface.NavigateToRecord
    Public Property DependenciesRemoved As New List(Of BaseData) Implements iCRUDInterface.DependenciesRemoved

    Public MustOverride Function LoadFormData(operation As OperationContextCollection) As Task(Of XPressEntry.ErrorResult) Implements iCRUDInterface.LoadFormData
    Public MustOverride Function LoadRecord(bd As BaseData, ByRef sErr As String) As Boolean Implements iCRUDInterface.LoadRecord
    Public MustOverride Function GetData() As BaseData Implements iCRUDInterface.GetData
    Public MustOverride Sub ClearFields() Implements iCRUDInterface.ClearFields
    Public MustOverride Function GetApplicationDataType() As modXPEModelDataTypes.ApplicationDataTypes Implements iCRUDInterface.GetApplicationDataType
    Public MustOverride Function GetDataTypeName() As String Implements iCRUDInterface.GetDataTypeName
    Public MustOverride Sub SetFocus() Implements iCRUDInterface.SetFocus

    ''' <summary>
    ''' Leaves the API service, parent form and settings as Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(api As IXPressEntryAPI, thisParentForm As frmAddEditInfo, settings As ApplicationSettingsBase)
        InitializeComponent()
        m_cXPEAPIService = api
        m_parentForm = thisParentForm
        m_Mysettings = settings
    End Sub

    Public Property ID As Integer Implements iCRUDInterface.ID
        Get
            Return m_ID
        End Get
        Set(value As Integer)
            m_ID = value
        End Set
    End Property
    Public Property RecordLoading As Boolean Implements iCRUDInterface.RecordLoading
        Get
            Return m_bRecordLoading
        End Get
        Set(value As Boolean)
            m_bRecordLoading = value
        End Set
    End Property

    ''' <summary>
    ''' Handler wired to control change events by AddSetRecordDirtyHandlers; its empty parameter
    ''' list is accepted for those events through Visual Basic's relaxed delegate conversion.
    ''' onRecordDirty runs before the event is raised, so a derived form reacts before the host
    ''' does.
    ''' </summary>
    Public Sub RecordIsDirtySub()
        If Not m_bRecordLoading Then
            onRecordDirty()
            RaiseEvent RecordIsDirty()
        End If
    End Sub

    ''' <summary>
    ''' The loading flag is set before the event is raised, so control changes the host makes while
    ''' filling in the target record do not mark it dirty.
    ''' </summary>
    Public Sub NavigateToRecordSub(XPEType As modXPEModelDataTypes.ApplicationDataTypes, ID As Integer, Optional PreviousRecord As BaseData = Nothing)
        m_bRecordLoading = True
        RaiseEvent NavigateToRecord(XPEType, ID, PreviousRecord)
    End Sub

    Public Overridable Sub onRecordDirty()
    End Sub

    ''' <summary>
    ''' Handlers are hooked once, at Load, so controls added after Load never flag the record dirty.
    ''' </summary>
    Private Sub frm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        AddSetRecordDirtyHandlers(Me)
    End Sub

    Public Overridable Function CanWeDeleteThis() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' sFilter is passed straight through and never modified. A synchronous exception from
    ''' FindDataObjectsAsync is logged and turned into a faulted task, so the caller sees the
    ''' failure only when it awaits the task. Errors raised inside the returned task are not logged
    ''' here.
    ''' </summary>
    Public Function GetListAsync(t As modXPEModelDataTypes.ApplicationDataTypes, ByRef sFilter As String, sOrderBy As String, operationID As Guid) As System.Threading.Tasks.Task(Of System.Collections.Generic.List(Of BaseData))
        Dim dTask As Task(Of List(Of BaseData)) = Nothing
        Try
            dTask = m_cXPEAPIService.FindDataObjectsAsync(t, 
                                                          sFilter, -1, -1,
                                                          sOrderBy,
                                                          operationID, "")
        Catch eX As Exception
            DatabaseLogger.AddToDatabaseLog("Error in GetList " & eX.Message, LOG_TYPE.ERR, LOG_SOURCE.GUI)
            dTask = Task.FromException(Of List(Of BaseData))(eX)
        End Try

        Return dTask
    End Function

    ''' <summary>
    ''' Same as the overload above, but the filter is fixed to rows whose deleted_at is NULL, so
    ''' soft-deleted records are left out.
    ''' </summary>
    Public Function GetListAsync(t As modXPEModelDataTypes.ApplicationDataTypes, sOrderBy As String, operationID As Guid) As System.Threading.Tasks.Task(Of System.Collections.Generic.List(Of BaseData))
        Dim dTask As Task(Of List(Of BaseData)) = Nothing
        Try
            dTask = m_cXPEAPIService.FindDataObjectsAsync(t, 
                                                          " deleted_at IS NULL ", -1, -1,
                                                          sOrderBy,
                                                          operationID, "")
        Catch eX As Exception
            DatabaseLogger.AddToDatabaseLog("Error in GetList " & eX.Message, LOG_TYPE.ERR, LOG_SOURCE.GUI)
            dTask = Task.FromException(Of List(Of BaseData))(eX)
        End Try

        Return dTask
    End Function

    ''' <summary>
    ''' Returns Nothing when an exception is caught, with its message in sErr. The service may also
    ''' report errors through sErr while still returning a list.
    ''' </summary>
    Public Function GetList(t As modXPEModelDataTypes.ApplicationDataTypes, ByRef sFilter As String, sOrderBy As String, ByRef sErr As String) As List(Of BaseData)
        Dim dList As List(Of BaseData) = Nothing
        Try
            dList = m_cXPEAPIService.FindDataObjects(t, sFilter, -1, -1, sOrderBy, sErr, "")
        Catch eX As Exception
            sErr = eX.Message
            DatabaseLogger.AddToDatabaseLog("Error in GetList " & sErr, LOG_TYPE.ERR, LOG_SOURCE.GUI)
        End Try

        Return dList
    End Function

    ''' <summary>
    ''' Blocking counterpart of the filtered GetListAsync: it returns only rows that are not
    ''' soft-deleted.
    ''' </summary>
    Public Function GetList(t As modXPEModelDataTypes.ApplicationDataTypes, sOrderBy As String, ByRef sErr As String) As List(Of BaseData)
        Dim dList As List(Of BaseData) = Nothing
        Try
            dList = m_cXPEAPIService.FindDataObjects(t, 
                                                     " deleted_at IS NULL ",
                                                     -1, -1,
                                                     sOrderBy, sErr, "")
        Catch eX As Exception
            sErr = eX.Message
            DatabaseLogger.AddToDatabaseLog("Error in GetList " & sErr, LOG_TYPE.ERR, LOG_SOURCE.GUI)
        End Try

        Return dList
    End Function

    ''' <summary>
    ''' A control is skipped, together with all its children, if its Name contains "Debug"
    ''' (case-sensitive) or its string Tag contains "skip" in any case. If one of these checks
    ''' throws, the empty Catch lets the control be processed anyway.
    ''' </summary>
    Protected Sub AddSetRecordDirtyHandlers(parent As Control)
        For Each ctl As Control In parent.Controls
            Try
                If ctl.Name.Contains("Debug") Then Continue For
                If ctl Is Nothing Then Continue For
                If TypeOf ctl.Tag Is String AndAlso ctl.Tag.ToString().ToLower().Contains("skip") Then Continue For
            Catch ex As Exception

            End Try

            ' Any control that has children is only recursed into and never hooked itself. ListBox
            ' controls match a branch but get no handler, so their selections never mark the
            ' record dirty.
            If ctl.HasChildren Then
                AddSetRecordDirtyHandlers(ctl)
            ElseIf TypeOf ctl Is TextBox Then
                AddHandler CType(ctl, TextBox).TextChanged, AddressOf RecordIsDirtySub
            ElseIf TypeOf ctl Is ComboBox Then
                Dim box As ComboBox = CType(ctl, ComboBox)
                AddHandler box.SelectedIndexChanged, AddressOf RecordIsDirtySub
                AddHandler box.TextChanged, AddressOf RecordIsDirtySub
            ElseIf TypeOf ctl Is ListBox Then
            ElseIf TypeOf ctl Is CheckBox Then
                AddHandler CType(ctl, CheckBox).CheckedChanged, AddressOf RecordIsDirtySub
            ElseIf TypeOf ctl Is DateTimePicker Then
                Dim d As DateTimePicker = CType(ctl, DateTimePicker)
                AddHandler d.ValueChanged, AddressOf RecordIsDirtySub
                ' Any key press in the picker marks the record dirty, even when the value does not
                ' change.
                AddHandler d.KeyDown, AddressOf RecordIsDirtySub
            ElseIf TypeOf ctl Is RadioButton Then
                AddHandler CType(ctl, RadioButton).CheckedChanged, AddressOf RecordIsDirtySub
            End If
        Next
    End Sub

    ''' <summary>
    ''' TopLevel must be False before Parent is assigned, because Windows Forms rejects a top-level
    ''' form as a child control. The form then fills the host. On an exception it returns False with
    ''' the message in sErr.
    ''' </summary>
    Protected Function DockIntoHostFormInternal(parent As System.Windows.Forms.Control, ByRef sErr As String) As Boolean
        DockIntoHostFormInternal = True

        Try
            Me.TopLevel = False
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.Parent = parent
            Me.Visible = True
            Me.Dock = DockStyle.Fill
            DockIntoHostFormInternal = True
        Catch eX As Exception
            sErr = eX.Message
            DockIntoHostFormInternal = False
        End Try
    End Function

    ''' <summary>
    ''' Clearing fires the change events hooked at Load, so it marks the record dirty unless
    ''' RecordLoading is True. The type tests come before HasChildren, so only controls of other
    ''' types are recursed into. DateTimePicker and RadioButton values are not reset. An exception
    ''' stops the rest of the clearing and is logged as a warning.
    ''' </summary>
    Public Sub ClearDataFields(ctlParent As Control)
        Try
            For Each ctl As Object In ctlParent.Controls
                If TypeOf ctl Is TextBox Then
                    ctl.Text = ""
                ElseIf TypeOf ctl Is ListBox Then
                    DirectCast(ctl, ListBox).SelectedIndex = -1
                ElseIf TypeOf ctl Is ComboBox Then
                    DirectCast(ctl, ComboBox).SelectedIndex = -1
                ElseIf TypeOf ctl Is CheckBox Then
                    DirectCast(ctl, CheckBox).Checked = False
                ElseIf TypeOf ctl Is NumericUpDown Then
                    With DirectCast(ctl, NumericUpDown)
                        ' For example, a NumericUpDown whose Minimum is 1 is reset to 1, not 0.
                        .Value = .Minimum
                    End With
                ElseIf ctl.HasChildren Then
                    ClearDataFields(ctl)
                End If
            Next
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Exception in ClearDataFields : " & ex.Message, LOG_TYPE.WARNING, LOG_SOURCE.GUI)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when no other non-deleted record of type t has this field value. For example,
    ''' field "name", value "Lab's" and bd.id 5 give " deleted_at IS NULL AND name ='Lab''s' AND id
    ''' &lt;&gt; 5". Single quotes in the value are doubled, but sFieldToCheck is inserted as given.
    ''' </summary>
    Public Function VerifyDuplicate(bd As BaseData, t As modXPEModelDataTypes.ApplicationDataTypes, sFieldToCheck As String, sFieldValue As String, ByRef sErr As String) As Boolean
        VerifyDuplicate = True
        Try
            Dim sFilter As String = " deleted_at IS NULL AND " & sFieldToCheck & " ='" & Replace(sFieldValue, "'", "''") & "' AND id <> " & bd.id
            Dim dups As List(Of BaseData) = GetList(t, sFilter, "", sErr)
            ' A failed lookup (Nothing, its error in sErr) is no proof that the value is free.
            If dups Is Nothing Then VerifyDuplicate = False
            If dups IsNot Nothing AndAlso dups.Count > 0 Then
                For Each dd In dups
                    ' This repeats the id exclusion from the filter as a second guard, so the
                    ' record being edited never counts as its own duplicate.
                    If dd.id <> bd.id Then
                        VerifyDuplicate = False
                        sErr = bd.GetSingularName & " with same " & sFieldToCheck & " already exists. "
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            DatabaseLogger.AddToDatabaseLog("Error in checking duplicate : " & ex.Message, LOG_TYPE.WARNING, LOG_SOURCE.GUI)
            VerifyDuplicate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks run in list order and stop at the first failure. sErr is set only for that failure,
    ''' and it is left untouched when everything passes. In a TextBox, emptiness is checked first;
    ''' text containing a double quote fails even when the label text is empty.
    ''' </summary>
    Public Function VerifyData(ctrlList As List(Of KeyValuePair(Of Control, Control)), ByRef sErr As String) As Boolean
        Dim bAllGood As Boolean = True

        If m_bRecordLoading Then Return bAllGood

        For Each checkControl As KeyValuePair(Of Control, Control) In ctrlList
            Dim ctrlEdit As Control = checkControl.Key
            Dim sCheckText As String = checkControl.Value.Text

            If TypeOf ctrlEdit Is TextBox Then
                If ctrlEdit.Text.Trim() = "" Then
                    If sCheckText <> "" Then
                        bAllGood = False
                        sErr = sCheckText & " " & GetLocalizedResource("cannot_be_empty")
                        ' The enclosing tab is selected before focus is set, so the failing
                        ' control is on the visible page.
                        getParentTab(ctrlEdit)
                        SetFocusToTextBox(CType(ctrlEdit, TextBox))
                        Exit For
                    End If
                ElseIf InStr(ctrlEdit.Text, ControlChars.Quote) > 0 Then
                    bAllGood = False
                    sErr = sCheckText & " " & GetLocalizedResource("contains_invalid_characters")
                    getParentTab(ctrlEdit)
                    SetFocusToTextBox(CType(ctrlEdit, TextBox))
                    Exit For
                End If
            ElseIf TypeOf ctrlEdit Is ListBox Then
                If (CType(ctrlEdit, ListBox).SelectedIndex = -1) AndAlso sCheckText <> "" Then
                    bAllGood = False
                    sErr = sCheckText & " " & GetLocalizedResource("must_be_selected")
                    getParentTab(ctrlEdit)
                    Exit For
                End If
            ElseIf TypeOf ctrlEdit Is ComboBox Then
                If (CType(ctrlEdit, ComboBox).SelectedIndex = -1) AndAlso sCheckText <> "" Then
                    bAllGood = False
                    sErr = sCheckText & " " & GetLocalizedResource("must_be_selected")
                    getParentTab(ctrlEdit)
                    SetFocusToComboBox(CType(ctrlEdit, ComboBox))
                    Exit For
                End If
            End If
        Next

        Return bAllGood
    End Function

    ''' <summary>
    ''' Walks up the Parent chain to the nearest TabPage and selects it in its TabControl. The walk
    ''' stops there, so in nested tab controls an outer tab is not switched. It does nothing when no
    ''' ancestor is a TabPage.
    ''' </summary>
    Public Sub getParentTab(ctl As Control)
        If TypeOf ctl Is TabPage Then
            CType(CType(ctl, TabPage).Parent, TabControl).SelectedTab = CType(ctl, TabPage)
        ElseIf ctl IsNot Nothing Then
            getParentTab(ctl.Parent)
        End If
    End Sub

    Public Function DockIntoHostForm(parent As System.Windows.Forms.Control, ByRef sErr As String) As Boolean Implements iCRUDInterface.DockIntoHostForm
        Return DockIntoHostFormInternal(parent, sErr)
    End Function

    Public Overridable Sub PostSave() Implements iCRUDInterface.PostSave
        'do nothing.
    End Sub

    ''' <summary>
    ''' Derived forms fill m_lstControlsToValidate. An override can add its own checks and still
    ''' call this base version.
    ''' </summary>
    Public Overridable Function VerifyGoodData(ByRef sErr As String) As Boolean Implements iCRUDInterface.VerifyGoodData
        Return VerifyData(m_lstControlsToValidate, sErr)
    End Function

    ''' <summary>
    ''' Appends to sErr rather than replacing it, so several calls can build up one message. With
    ''' the default limit of 255, a name of 256 characters fails and the text box gets focus.
    ''' </summary>
    Public Overloads Function VerifyNameLength(sTable As String, ByRef txtBox As TextBox, ByRef sErr As String, Optional iLength As Integer = 255) As Boolean
        If txtBox.Text.Length > iLength Then
            sErr = sErr & sTable & " " & GetLocalizedResource("name_length_too_long")
            SetFocusToTextBox(txtBox)
            VerifyNameLength = False
        Else
            VerifyNameLength = True
        End If
    End Function

    ''' <summary>
    ''' By default every record may be deleted; derived forms override this to block deletion and
    ''' put the reason in sErr.
    ''' </summary>
    Public Overridable Function VerifyRecordDeletable(bd As BaseData, ByRef sErr As String) As Boolean Implements iCRUDInterface.VerifyRecordDeletable
        Return True
    End Function

    Public Overridable Function VerifyRecordRestorable(bd As BaseData, ByRef sErr As String) As Boolean Implements iCRUDInterface.VerifyRecordRestorable
        Return True
    End Function

    ''' <summary>
    ''' By default a record has no dependent records, so the list is empty.
    ''' </summary>
    Public Overridable Function getDependencyList(parentID As Integer) As List(Of BaseData) Implements iCRUDInterface.getDependencyList
        Return New List(Of BaseData)
    End Function

    ''' <summary>
    ''' By default the record list is filtered on the "name" field only.
    ''' </summary>
    Public Overridable Function getFilterFields() As List(Of String) Implements iCRUDInterface.getFilterFields
        Return New List(Of String)({"name"})
    End Function
    ''' <summary>
    ''' Replaces the settings reference. It is the only place in this class where m_Settings is set.
    ''' </summary>
    Public Overridable Sub UpdateSettings(settings As cSettingsVariables) Implements iCRUDInterface.UpdateSettings
        m_Settings = settings
    End Sub
End Class
