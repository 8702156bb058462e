Imports System.Collections.Concurrent
Imports System.Threading
Imports Ralvaria.Models
Imports XPressEntry

''' <summary>
''' A record form in the common editor, as the example opens it, on a data file made for the test:
''' run on one STA thread whose awaits come back to it, as on the console's UI thread, and shown
''' under Xvfb. The editor's messages are kept in Messages instead of being shown.
''' </summary>
Friend NotInheritable Class EditorKit
    Inherits SynchronizationContext

    Private ReadOnly m_queue As New BlockingCollection(Of Action)
    Public ReadOnly Server As XPressEntryServer
    Public ReadOnly DataFile As String
    Public ReadOnly Settings As New cSettingsVariables()
    Public ReadOnly Messages As New List(Of String)
    Public Ed As frmAddEditInfo

    Private Sub New(sDataFile As String)
        Server = New XPressEntryServer(sDataFile)
        DataFile = sDataFile
    End Sub

    Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
        m_queue.Add(Sub() d(state))
    End Sub

    Public Shared Sub Run(body As Action(Of EditorKit))
        Dim sFile As String = NewDataFile()
        Dim err As Exception = Nothing
        Dim th As New Thread(Sub()
                                 Dim k As New EditorKit(sFile)
                                 SetSynchronizationContext(k)
                                 Try
                                     body(k)
                                 Catch ex As Exception
                                     err = ex
                                 Finally
                                     k.Ed?.Dispose()
                                 End Try
                             End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        th.Join()
        File.Delete(sFile)
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>Waits for the task, running meanwhile what its awaits post back and the windows' messages.</summary>
    Public Sub WaitFor(tsk As Task)
        While Not tsk.IsCompleted
            Dim a As Action = Nothing
            If m_queue.TryTake(a, 5) Then a()
            Application.DoEvents()
        End While
        tsk.GetAwaiter().GetResult()
    End Sub

    ''' <summary>Opens the record form in a new editor, loads it and shows it.</summary>
    Public Function Open(Of TForm As frmBase)(create As Func(Of frmAddEditInfo, TForm)) As TForm
        Ed?.Dispose()
        Ed = New frmAddEditInfo(Server, Settings)
        Ed.ShowMessage = AddressOf Messages.Add
        Dim frm As TForm = create(Ed)
        Assert.True(Ed.HostForm(frm))
        ' Under Mono a new control puts a WindowsFormsSynchronizationContext on its thread, whose
        ' messages go to the first thread that used one: this thread's context is put back.
        SetSynchronizationContext(Me)
        WaitFor(Ed.LoadEditorAsync())
        Ed.Show()
        Return frm
    End Function

    ''' <summary>Puts a record into the data file, as another part of the console would.</summary>
    Public Function Add(Of TData As BaseData)(bd As TData) As TData
        Dim sErr As String = ""
        Assert.True(Server.UpdateOrCreateDataObject(bd, sErr), sErr)
        Return bd
    End Function

    ''' <summary>The records of a type as the data file holds them, in id order.</summary>
    Public Function Rows(Of TData As BaseData)(Optional sWhere As String = " deleted_at IS NULL ") As List(Of TData)
        Dim sErr As String = ""
        Dim lst As List(Of BaseData) = Server.FindDataObjects([Enum].GetValues(GetType(ApplicationDataTypes)).Cast(Of ApplicationDataTypes)().First(Function(t) GetTypeFromApplicationDataType(t) Is GetType(TData)), sWhere, -1, -1, "id", sErr, "")
        Assert.True(lst IsNot Nothing, sErr)
        Return lst.Cast(Of TData).ToList()
    End Function

    ''' <summary>Saves through the editor and expects it refused with this message alone.</summary>
    Public Sub SaveRefused(sMessage As String)
        Messages.Clear()
        Assert.False(Ed.SaveRecord())
        Assert.Equal(sMessage, Messages.Single())
    End Sub

    ''' <summary>The texts the editor's record list shows.</summary>
    Public Function Listed() As String()
        Return Texts(Ed.lstRecords.Items)
    End Function

    ''' <summary>The texts of a list's or combo's entries.</summary>
    Public Shared Function Texts(items As IList) As String()
        Return items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
    End Function

    ''' <summary>Selects the one entry of a list or combo that shows this text.</summary>
    Public Shared Sub Pick(ctl As ListControl, sText As String)
        Dim lst As ListBox = TryCast(ctl, ListBox)
        If lst IsNot Nothing Then
            lst.ClearSelected()
            lst.SetSelected(lst.FindStringExact(sText), True)
        Else
            DirectCast(ctl, ComboBox).SelectedIndex = DirectCast(ctl, ComboBox).FindStringExact(sText)
        End If
        Assert.Equal(sText, ctl.Text)
    End Sub
End Class

''' <summary>The common editor, driving real record forms.</summary>
Public Class EditorTests

    <Fact>
    Public Sub OpeningListsTheRecordsOfTheTypeAndTheFilterNarrowsThemThroughTheFormsFields()
        EditorKit.Run(Sub(k)
                          k.Add(New HolidayData With {.name = "New Year", .description = "first day"})
                          k.Add(New HolidayData With {.name = "Labour Day", .description = "for workers"})
                          Dim old = k.Add(New HolidayData With {.name = "Old Feast"})
                          Dim sErr As String = ""
                          Assert.True(k.Server.DeleteDataObject(old, sErr), sErr)
                          k.Open(Function(ed) New frmHolidays(k.Server, ed, Nothing))
                          Assert.Equal({"New Year", "Labour Day"}, k.Listed())
                          ' "workers" is only in a description, a field the form names in getFilterFields.
                          k.Ed.txtFilter.Text = "workers"
                          Assert.Equal({"Labour Day"}, k.Listed())
                          k.Ed.txtFilter.Text = "day"
                          Assert.Equal({"New Year", "Labour Day"}, k.Listed())
                          k.Ed.chkShowDeleted.Checked = True
                          Assert.Empty(k.Listed())
                          k.Ed.txtFilter.Text = ""
                          Assert.Equal({"Old Feast"}, k.Listed())
                      End Sub)
    End Sub

    <Fact>
    Public Sub AddNewClearsTheFormAndSaveStoresIt_AnEmptyNameShowsTheMessageAndStoresNothing()
        EditorKit.Run(Sub(k)
                          Dim frm = k.Open(Function(ed) New frmVehicleTypes(k.Server, ed, Nothing))
                          frm.txtName.Text = "Van"
                          Assert.True(k.Ed.btnSave.Enabled)
                          k.Ed.btnSave.PerformClick()
                          Assert.Empty(k.Messages)
                          Assert.Equal({"Van"}, k.Rows(Of VehicleTypeData)().Select(Function(v) v.name))
                          Assert.Equal({"Van"}, k.Listed())
                          k.Ed.btnAddNew.PerformClick()
                          Assert.Equal("", frm.txtName.Text)
                          Assert.False(k.Ed.btnSave.Enabled)
                          k.SaveRefused("Name cannot be empty.")
                          Assert.Single(k.Rows(Of VehicleTypeData)())
                      End Sub)
    End Sub

    <Fact>
    Public Sub SelectingARecordLoadsItAndAChangeMarksItDirtyAndIsStored()
        EditorKit.Run(Sub(k)
                          Dim xmas = k.Add(New HolidayData With {.name = "Xmas", .start_date = #12/25/2025#, .end_date = #12/26/2025#})
                          Dim frm = k.Open(Function(ed) New frmHolidays(k.Server, ed, Nothing))
                          k.Ed.lstRecords.SelectedIndex = 0
                          Assert.Equal("Xmas", frm.txtHldName.Text)
                          Assert.Equal(#12/26/2025#, frm.dtHldEndDate.Value.Date)
                          Assert.False(k.Ed.btnSave.Enabled)
                          frm.txtHldDesc.Text = "family"
                          Assert.True(k.Ed.btnSave.Enabled)
                          k.Ed.btnSave.PerformClick()
                          Dim stored As HolidayData = k.Rows(Of HolidayData)().Single()
                          Assert.Equal({xmas.id.ToString(), "Xmas", "family", "2025-12-25"}, {stored.id.ToString(), stored.name, stored.description, stored.start_date.ToString("yyyy-MM-dd")})
                      End Sub)
    End Sub

    ''' <summary>A vehicle-type form whose delete and restore checks refuse while Refuse is set.</summary>
    Private Class frmGuardedVehicleTypes
        Inherits frmVehicleTypes
        Public Refuse As Boolean = True

        Public Sub New(api As IXPressEntryAPI, ed As frmAddEditInfo)
            MyBase.New(api, ed, Nothing)
        End Sub

        Public Overrides Function VerifyRecordDeletable(bd As BaseData, ByRef sErr As String) As Boolean
            sErr = "In use."
            Return Not Refuse
        End Function

        Public Overrides Function VerifyRecordRestorable(bd As BaseData, ByRef sErr As String) As Boolean
            sErr = "Name taken."
            Return Not Refuse
        End Function
    End Class

    <Fact>
    Public Sub DeleteAndRestoreThroughTheButtonUnlessTheFormRefuses()
        EditorKit.Run(Sub(k)
                          Dim bus = k.Add(New VehicleTypeData With {.name = "Bus"})
                          k.Add(New VehicleTypeData With {.name = "Car"})
                          Dim frm = k.Open(Function(ed) New frmGuardedVehicleTypes(k.Server, ed))
                          Assert.True(k.Ed.SelectRecord(bus.id))
                          Assert.Equal("Delete", k.Ed.btnDelete_Restore.Text)
                          k.Ed.btnDelete_Restore.PerformClick()
                          Assert.Equal({"In use."}, k.Messages)
                          Assert.Equal(2, k.Rows(Of VehicleTypeData)().Count)
                          frm.Refuse = False
                          k.Ed.btnDelete_Restore.PerformClick()
                          Assert.Equal({"Car"}, k.Rows(Of VehicleTypeData)().Select(Function(v) v.name))
                          Assert.Equal({"Car"}, k.Listed())
                          k.Ed.chkShowDeleted.Checked = True
                          Assert.Equal({"Bus"}, k.Listed())
                          k.Ed.lstRecords.SelectedIndex = 0
                          Assert.Equal("Restore", k.Ed.btnDelete_Restore.Text)
                          frm.Refuse = True
                          k.Ed.btnDelete_Restore.PerformClick()
                          Assert.Equal("Name taken.", k.Messages.Last())
                          Assert.Single(k.Rows(Of VehicleTypeData)())
                          frm.Refuse = False
                          k.Ed.btnDelete_Restore.PerformClick()
                          Assert.Equal({"Bus", "Car"}, k.Rows(Of VehicleTypeData)().Select(Function(v) v.name))
                          Assert.Empty(k.Listed())
                      End Sub)
    End Sub

End Class
