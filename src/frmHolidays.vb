' Edit form for holiday records that copies a HolidayData into text boxes, two date pickers and a
' repeat check box, and copies the controls back into it. GetData writes into m_HolidayData, which
' starts as Nothing, so ClearFields or LoadRecord must run first. VerifyGoodData runs its own name
' and date checks before the base VerifyData.
Imports System.Threading.Tasks
Imports Ralvaria.Forms
Imports Ralvaria.Models
Imports Ralvaria.Models.modXPEModelDataTypes
Imports XPressEntry
Public Class frmHolidays
    Inherits frmBase
    ''' <summary>
    ''' The record being edited; GetData updates this same object instead of building a new one.
    ''' </summary>
    Private m_HolidayData As HolidayData = Nothing
    Public Sub New(api As IXPressEntryAPI, thisParentForm As frmAddEditInfo, settings As System.Configuration.ApplicationSettingsBase)
        MyBase.New(api, thisParentForm, settings)
        InitializeComponent()
    End Sub
    Public Overrides Function getFilterFields() As List(Of String)
        Return New List(Of String) From {"name", "description"}
    End Function
    Public Overrides Sub ClearFields()

        ' Gives GetData a fresh object so it does not write into a previously loaded record.
        m_ID = -1
        m_HolidayData = New HolidayData()
        txtHldName.Text = ""
        txtHldDesc.Text = ""
        dtHldStartDate.Value = Today()
        dtHldEndDate.Value = Today()
        chkHldRepeat.Checked = False
    End Sub
    Public Overrides Sub SetFocus()
        txtHldName.Focus()
    End Sub
    Public Overrides Async Function LoadFormData(opContext As OperationContextCollection) As Task(Of ErrorResult)
        ' Registers the name box and its label for VerifyData; each call to LoadFormData adds
        ' another pair.
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtHldName, lblName))
        Return New ErrorResult()
    End Function
    Public Overrides Function LoadRecord(bd As BaseData, ByRef sErr As String) As Boolean
        Dim ret As Boolean = True
        Try
            ' bd is assigned directly to a HolidayData field, so a record of another type throws
            ' here and is reported through sErr, with controls possibly half filled.
            m_HolidayData = bd
            m_ID = bd.id
            txtHldName.Text = m_HolidayData.name
            txtHldDesc.Text = m_HolidayData.description
            dtHldStartDate.Value = m_HolidayData.start_date
            dtHldEndDate.Value = m_HolidayData.end_date
            chkHldRepeat.Checked = m_HolidayData.repeat_yearly

        Catch ex As Exception
            sErr = ex.Message
            ret = False
        End Try
        Return ret
    End Function
    Public Overrides Function GetData() As Ralvaria.Models.BaseData
        m_HolidayData.name = txtHldName.Text
        m_HolidayData.description = txtHldDesc.Text
        m_HolidayData.repeat_yearly = chkHldRepeat.Checked
        m_HolidayData.start_date = dtHldStartDate.Value
        m_HolidayData.end_date = dtHldEndDate.Value
        Return m_HolidayData
    End Function
    Public Overrides Function VerifyGoodData(ByRef sErr As String) As Boolean

        'Verify name entered
        If Not VerifyNameLength("Holidays", txtHldName, sErr, 255) Then
            Return False
        ElseIf String.IsNullOrEmpty(txtHldName.Text) Then
            SetFocusToTextBox(txtHldName)
            sErr = "Holidays" + GetLocalizedResource("frmMain_7871__name_can_not_be_empty")
            Return False
        ElseIf InStr(txtHldName.Text, ControlChars.Quote) > 0 Then
            'if name contains a double quote
            SetFocusToTextBox(txtHldName)
            sErr = "Holidays" + GetLocalizedResource("frmMain_7874__name_contains_invalid_characters")
            Return False
        ElseIf dtHldStartDate.Value > dtHldEndDate.Value Then
            sErr = "Start date cannot be greater than End date."
            Return False
        End If

        ' Reached only when the name and date checks above all pass.
        Return VerifyData(m_lstControlsToValidate, sErr)
    End Function
    Public Overrides Function GetApplicationDataType() As Ralvaria.Models.modXPEModelDataTypes.ApplicationDataTypes
        Return ApplicationDataTypes.HOLIDAYS
    End Function
    Public Overrides Function GetDataTypeName() As String
        Return "Holidays"
    End Function
End Class
