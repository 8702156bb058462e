' Backs an add/edit form for vehicle type records whose only edited field is the name in txtName.
' ClearFields or LoadRecord sets up the VehicleTypeData held in m_vehicleTypeData and the
' inherited m_ID. LoadFormData registers the name box for validation, VerifyGoodData checks the
' entry, and GetData copies the text back into the same held object.
Imports System.Configuration
Imports Ralvaria.Forms
Imports Ralvaria.Models
Imports XPressEntry

Public Class frmVehicleTypes : Inherits frmBase

    Private m_vehicleTypeData As VehicleTypeData
    Private m_opContext As OperationContextCollection = Nothing

    Public Sub New(ByVal api As IXPressEntryAPI, thisParentForm As frmAddEditInfo, ByVal settings As ApplicationSettingsBase)
        MyBase.New(api, thisParentForm, settings)

        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Public Overrides Function getFilterFields() As List(Of String)
        Return New List(Of String) From {"name"}
    End Function

    Public Overrides Sub ClearFields()
        m_ID = -1

        ' Replacing the held record means a later GetData fills a fresh object instead of editing
        ' the last loaded one.
        m_vehicleTypeData = New VehicleTypeData

        ClearDataFields(Me)
    End Sub

    Public Overrides Sub SetFocus()
        txtName.Focus()
    End Sub


    Public Overrides Async Function LoadFormData(opContext As OperationContextCollection) As Task(Of ErrorResult)
        m_opContext = opContext
        ' Adds the name box, paired with its label, to the list that VerifyData checks in
        ' VerifyGoodData.
        m_lstControlsToValidate.Add(New KeyValuePair(Of Control, Control)(txtName, lblName))
        Return New ErrorResult
    End Function


    Public Overrides Function LoadRecord(bd As BaseData, ByRef sErr As String) As Boolean
        Dim bResult As Boolean = True

        Try
            ' A record that is not VehicleTypeData, or Nothing (bd.id then throws), lands in the
            ' Catch, which logs it, returns the message in sErr and yields False.
            m_vehicleTypeData = DirectCast(bd, VehicleTypeData)
            m_ID = bd.id

            txtName.Text = m_vehicleTypeData.name
        Catch ex As Exception
            sErr = ex.Message
            Ralvaria.Utilities.Logging.DatabaseLogger.AddToDatabaseLog("Error in vehicle type data loading " & sErr, Ralvaria.Utilities.Logging.LOG_TYPE.Critical, Ralvaria.Utilities.Logging.LOG_SOURCE.Server)
            bResult = False
        End Try

        Return bResult
    End Function


    Public Overrides Function GetData() As BaseData
        ' Writes into the held object, so ClearFields or LoadRecord must run first.
        m_vehicleTypeData.name = txtName.Text

        Return m_vehicleTypeData
    End Function

    Public Overrides Function VerifyGoodData(ByRef sErr As String) As Boolean
        Dim bRet As Boolean = True

        If Not VerifyNameLength("Vehicle Types", txtName, sErr, 255) Then Return False

        ' Any name containing a double quote is rejected before the shared checks run.
        If InStr(txtName.Text, ControlChars.Quote) > 0 Then
            sErr = GetLocalizedResource("frmMain_7857_Company_name_contains_invalid_characters")
            SetFocusToTextBox(txtName)
            Return False
        End If

        ' The duplicate lookup runs only after the length, quote and list checks all pass.
        bRet = VerifyData(m_lstControlsToValidate, sErr)
        If bRet Then
            bRet = VerifyDuplicate(m_vehicleTypeData, modXPEModelDataTypes.ApplicationDataTypes.VehicleTypes, "name", txtName.Text, sErr)
        End If

        Return bRet
    End Function

    Public Overrides Function GetApplicationDataType() As modXPEModelDataTypes.ApplicationDataTypes
        Return modXPEModelDataTypes.ApplicationDataTypes.VehicleTypes
    End Function

    Public Overrides Function GetDataTypeName() As String
        Return "Vehicle Types"
    End Function

End Class
