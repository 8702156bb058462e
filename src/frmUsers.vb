Imports XPressEntry
Imports XPressBadge
Imports System.Security.Permissions
Imports Ralvaria.Models
Imports Ralvaria.Models.Access
Imports XPressBadge.VM
Imports AForge.Video
Imports AForge.Video.DirectShow
Imports Ralvaria.Utilities
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports Ralvaria.RFID
Imports System.Text.RegularExpressions
Imports Ralvaria.Authentication

Partial Public Class frmUsers
    Inherits frmBase

    Public Event ViewUserHistory As ViewUserHistoryEventHandler

    Dim m_bChangingPassword As Boolean = False

    Dim m_lstBadges As New List(Of BaseData)
    Dim m_lstBadgeTypes As New List(Of BaseData)
    Dim m_lstVehicleTypesUsers As New List(Of BaseData)
    Dim m_lstZonesUsers As New List(Of BaseData)
    Dim m_lstTimezoneUsers As New List(Of BaseData)
    Dim m_lstGroupUsers As New List(Of BaseData)
    Dim m_lstUserUDFs As New List(Of BaseData)
    Dim m_lstUserDependencies As New List(Of BaseData)
    Dim lstUserFingerprints As New List(Of FingerprintData) 'maintains list of fingerprints on user form
    Dim m_iSelectedFingerprint As Integer = -1 'contains id of the database of the selected fingerprint
    Dim m_selectedUserProfileData As UserProfileData = Nothing
    Private m_hostData As HostData = Nothing
    Private iDefaultUserProfileId As Integer = -1 'store the id of the default credentialprofile
    Dim frmShowBadgesUsers As frmShowListOfBadges = Nothing

    ''' <summary>
    ''' Starting values only; the constructor overwrites all four with picEmp's actual bounds.
    ''' </summary>
    Dim m_picLeft As Integer = 0
    Dim m_picTop As Integer = 2
    Dim m_picHeight As Integer = 215
    Dim m_bImageChanged As Boolean = False
    Dim m_bAllowUpdateBadge As Boolean = False
    Dim m_UDFs As Ralvaria.Models.UserDefinedData() = Nothing
    Dim bp As cBadgePrinting = Nothing

    Private _tabOpContext As TabPage = Nothing

    ''' <summary>
    ''' Raised by bp whenever the printer settings change. Saving at once keeps the new setting for
    ''' the next time the form is built.
    ''' </summary>
    Private Sub PrinterSettingsChangedHandler(ByVal SerializedPrinterSetting As String)
        m_Mysettings("SerializedPrinterSettings") = SerializedPrinterSetting
        m_Mysettings.Save()
    End Sub
    Public Sub New(ByVal api As IXPressEntryAPI, ByVal thisParentForm As frmAddEditInfo, ByVal settings As System.Configuration.ApplicationSettingsBase)
        MyBase.New(api, thisParentForm, settings)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        bp = New cBadgePrinting(api, CStr(settings("SerializedPrinterSettings")))

        'need to capture when printer settings change. 
        AddHandler bp.PrinterSettingsChanged, AddressOf PrinterSettingsChangedHandler
        ' Must come after InitializeComponent, which creates picEmp. These values replace the
        ' field defaults with the designer's size and position of the photo.
        m_picLeft = picEmp.Left
        m_picTop = picEmp.Top
        m_picWidth = picEmp.Width
        m_picHeight = picEmp.Height

    End Sub
    Dim eh As New AForge.Video.NewFrameEventHandler(AddressOf VideoSource_NewFrame)
    Dim m_recFP1OriginalRect As System.Drawing.Rectangle = New System.Drawing.Rectangle()

    ''' <summary>
    ''' Refuses deletion when the record's id matches the logged-in account's LoginID. sErr is set
    ''' only on refusal; every other record passes this check.
    ''' </summary>
    Public Overrides Function VerifyRecordDeletable(bd As BaseData, ByRef sErr As String) As Boolean
        If bd.id = LoggedInUser.LoginID Then
            sErr = "User account cannot be deleted by the logged in account"
            Return False
        End If

        Return True
    End Function
End Class
