Imports Ralvaria.Authentication
Imports Ralvaria.Models
Imports XPressEntry
Imports XPressEntryForms

''' <summary>
''' The host's part, kept short: opens the server stand-in on the data file named on the command
''' line, signs in a login and shows a button for each form and window.
''' </summary>
Public Module Program

    ''' <summary>
    ''' WinForms needs a single-threaded apartment on its UI thread, for example for common dialogs
    ''' such as the OpenFileDialog in OpenQRImage.
    ''' </summary>
    <STAThread>
    Public Sub Main(args As String())
        ' The first argument names the data file, otherwise "example.db", which is resolved
        ' against the working directory.
        Dim sDataFile As String = If(args.Length > 0, args(0), "example.db")
        Dim server As New XPressEntryServer(sDataFile)
        ' The login signed in: login id 1, an admin, unless a second argument names another id; a third
        ' names its user id (by default the login id).
        Dim iLoginID As Integer = If(args.Length > 1, CInt(args(1)), 1)
        ' CInt throws on a non-numeric argument. The three True values pass bIsAdmin, bCanEdit and
        ' bAllowUpdateBadge, so the login has every right. For example, "data.db 5" signs in login
        ' 5 as user 5, and "data.db 5 9" signs in login 5 as user 9.
        LoggedInUser.SignIn(iLoginID, If(args.Length > 2, CInt(args(2)), iLoginID), True, True, True)
        ' Visual styles must be enabled before any control is created, so this comes before
        ' MainWindow is built.
        Application.EnableVisualStyles()
        ' Run blocks until the main window closes, which ends the program.
        Application.Run(New MainWindow(server))
    End Sub

End Module

''' <summary>The host's settings store that the record forms are given (frmUsers keeps its printer settings there).</summary>
Public Class ExampleSettings
    Inherits Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' This is a per-user setting whose default is the empty string when nothing has been stored
    ''' yet.
    ''' </summary>
    <Configuration.UserScopedSetting(), Configuration.DefaultSettingValue("")>
    Public Property SerializedPrinterSettings As String
        Get
            ' The settings indexer is keyed by the property name and returns Object, hence the
            ' CStr.
            Return CStr(Me("SerializedPrinterSettings"))
        End Get
        Set(value As String)
            Me("SerializedPrinterSettings") = value
        End Set
    End Property
End Class

''' <summary>
''' Holds one button per window. Each record button builds a fresh frmAddEditInfo editor with its
''' record form docked in it. The alarms and reader status windows subscribe to server events while
''' open and unsubscribe when closed.
''' </summary>
Public Class MainWindow
    Inherits Form

    Private ReadOnly m_server As XPressEntryServer
    ''' <summary>
    ''' One settings object is shared by every editor and window this form opens.
    ''' </summary>
    Private ReadOnly m_settings As New cSettingsVariables()
    Private ReadOnly m_appSettings As New ExampleSettings()
    ''' <summary>
    ''' The timer fires every 5 seconds once started. WithEvents lets the Handles clause of
    ''' m_alarmTimer_Tick wire its Tick event.
    ''' </summary>
    Private WithEvents m_alarmTimer As New Timer() With {.Interval = 5000}

    Public Sub New(server As XPressEntryServer)
        m_server = server
        Text = "XPressEntryForms example"
        ' TopDown flow stacks the buttons in one column.
        Dim panel As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown}
        Controls.Add(panel)
        ' Each lambda creates its record form only when clicked and hands it the editor it will
        ' live in, so every click gets a new editor and a new form.
        AddButton(panel, "Users", Sub() OpenRecordForm(Function(ed) New frmUsers(m_server, ed, m_appSettings)))
        AddButton(panel, "Groups", Sub() OpenRecordForm(Function(ed) New frmGroups(m_server, ed, m_appSettings)))
        AddButton(panel, "Zones", Sub() OpenRecordForm(Function(ed) New frmZones(m_server, ed, m_appSettings)))
        AddButton(panel, "Doors", Sub() OpenRecordForm(Function(ed) New frmDoors(m_server, ed, m_appSettings)))
        AddButton(panel, "Roles", Sub() OpenRecordForm(Function(ed) New frmRoles(m_server, ed, m_appSettings)))
        AddButton(panel, "Holidays", Sub() OpenRecordForm(Function(ed) New frmHolidays(m_server, ed, m_appSettings)))
        AddButton(panel, "Pre-registrations", Sub() OpenRecordForm(Function(ed) New frmPreRegistration(m_server, ed, m_appSettings)))
        AddButton(panel, "User profiles", Sub() OpenRecordForm(Function(ed) New frmUserProfiles(m_server, ed, m_appSettings)))
        AddButton(panel, "Vehicle types", Sub() OpenRecordForm(Function(ed) New frmVehicleTypes(m_server, ed, m_appSettings)))
        AddButton(panel, "Alarms", AddressOf OpenAlarms)
        AddButton(panel, "Reader status", AddressOf OpenReaderStatus)
        AddButton(panel, "Deleted badges", AddressOf OpenDeletedBadges)
        AddButton(panel, "QR image", AddressOf OpenQRImage)
        ' There are 13 buttons. Each row is 28 pixels of button plus the default 3-pixel top and
        ' bottom margins, giving 34 pixels, so the height is 13*34+10 = 452.
        ClientSize = New Size(220, 13 * 34 + 10)
        ' Server error messages appear as message boxes for as long as the window lives.
        AddHandler m_server.ErrorMessageShown, Sub(s) MsgBox(s, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub AddButton(panel As FlowLayoutPanel, sText As String, action As Action)
        Dim btn As New Button() With {.Text = sText, .Width = 200, .Height = 28}
        ' The lambda drops the sender and event arguments and just runs the action.
        AddHandler btn.Click, Sub() action()
        panel.Controls.Add(btn)
    End Sub

    Private Sub OpenRecordForm(create As Func(Of frmAddEditInfo, frmBase))
        ' The editor exists before the record form, because the form's constructor is given it.
        Dim ed As New frmAddEditInfo(m_server, m_settings, Me)
        ed.HostForm(create(ed))
        ' Shown modelessly, so several editors can be open at once. The editor's Load event then
        ' lists the records.
        ed.Show()
    End Sub

    Private Sub OpenAlarms()
        Dim frm As New frmAlarms(m_server, m_settings, Me)
        ' Handlers are attached before the first CheckForNewAlarms, so its result already reaches
        ' this window.
        AddHandler m_server.AlarmsReceived, AddressOf frm.AlarmEventHandler
        AddHandler m_server.AlarmsUpdated, AddressOf frm.AlarmsUpdated
        AddHandler frm.FormClosed, Sub()
                                       ' AddressOf on the same method of the same frm gives an
                                       ' equal delegate, so RemoveHandler detaches the handler
                                       ' added above. A closed window is then no longer called by
                                       ' the server.
                                       RemoveHandler m_server.AlarmsReceived, AddressOf frm.AlarmEventHandler
                                       RemoveHandler m_server.AlarmsUpdated, AddressOf frm.AlarmsUpdated
                                   End Sub
        m_server.CheckForNewAlarms()
        ' Start on a running timer has no further effect, so opening a second alarms window keeps
        ' one 5-second poll.
        m_alarmTimer.Start()
        frm.Show()
    End Sub

    Private Sub m_alarmTimer_Tick(sender As Object, e As EventArgs) Handles m_alarmTimer.Tick
        ' Each tick polls the server. The results go to whichever alarms windows are subscribed.
        m_server.CheckForNewAlarms()
    End Sub

    Private Sub OpenReaderStatus()
        Dim frm As New frmReaderStatus(m_server, m_settings)
        AddHandler m_server.ReaderChanged, AddressOf frm.ReaderChanged
        AddHandler m_server.DoorChanged, AddressOf frm.DoorChanged
        ' Unsubscribing happens on the form's own frmReaderStatusClosed event, not on FormClosed.
        AddHandler frm.frmReaderStatusClosed, Sub()
                                                  RemoveHandler m_server.ReaderChanged, AddressOf frm.ReaderChanged
                                                  RemoveHandler m_server.DoorChanged, AddressOf frm.DoorChanged
                                              End Sub
        frm.Show()
    End Sub

    Private Sub OpenDeletedBadges()
        Dim sErr As String = ""
        Dim badgeTypes As List(Of BaseData) = m_server.FindDataObjects(ApplicationDataTypes.BADGETYPE, "", -1, -1, "", sErr, "")
        ' Only soft-deleted badges are fetched, ordered by badge_no. The badge types are passed to
        ' the grid together with them.
        Dim badges As List(Of BaseData) = m_server.FindDataObjects(ApplicationDataTypes.BADGES, " deleted_at IS NOT NULL ", -1, -1, "badge_no", sErr, "")
        ' The dialog calls RestoreBadges with the badges chosen for restoring.
        Dim frm As New frmShowBadges(AddressOf RestoreBadges)
        frm.fillBadgeGrid(badgeTypes, badges, m_settings, True)
        frm.ShowDialog(Me)
    End Sub

    ''' <summary>Restores the given badges (the dialog hands their ids) through the server stand-in.</summary>
    Private Function RestoreBadges(lst As List(Of BaseData)) As Task(Of ErrorResult)
        Dim sErr As String = ""
        For Each bd In lst
            ' Each badge is restored through a new BadgeData that carries only its id. The loop
            ' stops at the first failure. For example, with three badges where the second fails,
            ' the first stays restored, the third is untouched, and the error is returned.
            If Not m_server.RestoreDataObject(New BadgeData With {.id = bd.id}, sErr) Then Return Task.FromResult(New ErrorResult(False, sErr))
        Next
        ' The work has already run synchronously, so an already completed task is returned.
        Return Task.FromResult(New ErrorResult(True, ""))
    End Function

    Private Sub OpenQRImage()
        Using dlg As New OpenFileDialog() With {.Filter = "Images|*.png;*.bmp;*.jpg;*.jpeg;*.gif"}
            ' Cancelling the dialog opens nothing.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            ' Image.FromFile keeps the file locked while the image is alive.
            Dim img As Image = Image.FromFile(dlg.FileName)
            Dim frm As New frmShowQRImage()
            frm.ShowImage(Me, img, IO.Path.GetFileName(dlg.FileName), dlg.FileName, True)
        End Using
    End Sub

End Class
