''' <summary>The QR-image and deleted-badges dialogs.</summary>
Public Class DialogTests

    <Fact>
    Public Sub QRImageShowsImageAndTextCentredOnTheCaller()
        ' The caller sits at (100, 50) with a size of 800 by 600, and the dialog is expected to be
        ' centred on it; a 300-pixel-wide dialog would be at X = 100 + 250 = 350.
        Using caller As New Form() With {.StartPosition = FormStartPosition.Manual, .Location = New Point(100, 50), .Size = New Size(800, 600)}
            caller.Show()
            Dim img As New Bitmap(200, 100)
            Dim dlg As New frmShowQRImage()
            dlg.ShowImage(caller, img, "QR", "payload", True)
            Application.DoEvents()
            Assert.Equal("QR", dlg.Text)
            Assert.Equal(New Size(200, 100), dlg.picImage.Image.Size)
            ' The dialog holds its own image, not the caller's bitmap.
            Assert.NotSame(img, dlg.picImage.Image)
            Assert.Equal("payload", dlg.txtQRData.Text)
            Assert.Equal(100 + (800 - dlg.Width) \ 2, dlg.Location.X)
            Assert.Equal(50 + (600 - dlg.Height) \ 2, dlg.Location.Y)
            ' A second dialog with the same title replaces the first.
            Dim dlg2 As New frmShowQRImage()
            ' The same title makes this call dispose the first dialog. The given size sets the
            ' dialog's size, and False hides the text box.
            dlg2.ShowImage(caller, img, "QR", "", False, New Size(300, 300))
            Assert.True(dlg.IsDisposed)
            Assert.Equal(New Size(300, 300), dlg2.Size)
            Assert.False(dlg2.txtQRData.Visible)
            dlg2.Close()
        End Using
    End Sub

    <Fact>
    Public Sub QRImageDoubleClicksSwitchBetweenPictureAndText()
        Using caller As New Form()
            caller.Show()
            Dim dlg As New frmShowQRImage()
            dlg.ShowImage(caller, New Bitmap(10, 10), "QR text", "payload", True)
            ' Double-clicks switch between picture and text only when the dialog was shown with
            ' its text; otherwise the picture stays.
            DoubleClick(dlg.picImage)
            Assert.False(dlg.picImage.Visible)
            Assert.True(dlg.txtQRData.Visible)
            DoubleClick(dlg.txtQRData)
            Assert.True(dlg.picImage.Visible)
            Assert.False(dlg.txtQRData.Visible)
            dlg.Close()
            Dim dlgNoText As New frmShowQRImage()
            dlgNoText.ShowImage(caller, New Bitmap(10, 10), "QR no text", "payload", False)
            DoubleClick(dlgNoText.picImage)
            Assert.True(dlgNoText.picImage.Visible)
            dlgNoText.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TickedBadgesAreRestoredThroughTheCallersFunction()
        Dim sFile As String = NewDataFile()
        Dim server As New XPressEntry.XPressEntryServer(sFile)
        Dim sErr As String = ""
        Dim bt As New Ralvaria.Models.BadgeTypeData With {.name = "Tag", .badges_contain_battery = True}
        server.UpdateOrCreateDataObject(bt, sErr)
        ' Each badge is created and then deleted, so both badges appear in the deleted list.
        For Each sNo In {"100", "200"}
            Dim b As New Ralvaria.Models.BadgeData With {.badge_no = sNo, .facility_code = "7", .pin = "1234", .battery = 51, .badge_type_id = bt.id}
            server.UpdateOrCreateDataObject(b, sErr)
            server.DeleteDataObject(b, sErr)
        Next
        ' The list is sorted by badge_no, so row 1 of the grid is badge "200".
        Dim deleted = server.FindDataObjects(Ralvaria.Models.ApplicationDataTypes.BADGES, " deleted_at IS NOT NULL ", -1, -1, "badge_no", sErr, "")
        ' The restore function as the example gives it: each handed badge restored through the server.
        Dim bServerBusy As Boolean = True
        ' While bServerBusy is set, the function returns a failed result, so the first submit
        ' takes the refusal path.
        Dim dlg As New frmShowBadges(Function(lst)
                                         If bServerBusy Then Return Task.FromResult(New XPressEntry.ErrorResult(False, "busy"))
                                         For Each bd In lst
                                             server.RestoreDataObject(New Ralvaria.Models.BadgeData With {.id = bd.id}, sErr)
                                         Next
                                         Return Task.FromResult(New XPressEntry.ErrorResult())
                                     End Function)
        dlg.fillBadgeGrid(server.FindDataObjects(Ralvaria.Models.ApplicationDataTypes.BADGETYPE, "", -1, -1, "", sErr, ""), deleted, New XPressEntry.cSettingsVariables(), True)
        dlg.Show()
        Dim row As DataGridViewRow = dlg.dgvBadges.Rows(1)
        Assert.Equal("200", row.Cells("colBadges").Value)
        Assert.Equal("7", row.Cells("colFacilityCode").Value)
        Assert.Equal("1234", row.Cells("colPIN").Value)
        Assert.Equal("80%", row.Cells("colBattery").Value)
        Assert.Equal(CStr(bt.id), row.Cells("colBadgeType").Value)
        ' Only badge 200 is ticked, which is why badge 100 is still deleted at the end.
        row.Cells("colRestore").Value = True
        ' A refused restore shows its message and keeps the dialog open.
        Dim answered As Func(Of Boolean) = AnswerMessageBox(DialogResult.OK)
        dlg.btnSubmit.PerformClick()
        Application.DoEvents()
        Assert.True(answered())
        Assert.False(dlg.IsDisposed)
        bServerBusy = False
        dlg.btnSubmit.PerformClick()
        Application.DoEvents()
        Assert.True(dlg.IsDisposed)
        Dim stillDeleted = server.FindDataObjects(Ralvaria.Models.ApplicationDataTypes.BADGES, " deleted_at IS NOT NULL ", -1, -1, "", sErr, "")
        Assert.Equal({"100"}, stillDeleted.Select(Function(b) CType(b, Ralvaria.Models.BadgeData).badge_no).ToArray())
        ' Pooled connections keep the file open, so they are released before it is deleted.
        Microsoft.Data.Sqlite.SqliteConnection.ClearAllPools()
        File.Delete(sFile)
    End Sub

    <Fact>
    Public Sub ClosingWithoutSubmittingAsksToKeepTheBadgesDeleted()
        ' Records every list handed to the restore function.
        Dim calls As New List(Of List(Of Ralvaria.Models.BaseData))
        Dim dlg As New frmShowBadges(Function(lst)
                                         calls.Add(lst)
                                         Return Task.FromResult(New XPressEntry.ErrorResult())
                                     End Function)
        dlg.Show()
        AnswerMessageBox(DialogResult.No)
        dlg.Close()
        ' Answering No cancels the close and calls nothing; answering Yes closes the dialog and
        ' calls the function once with an empty list.
        Assert.False(dlg.IsDisposed)
        Assert.Empty(calls)
        AnswerMessageBox(DialogResult.Yes)
        dlg.Close()
        Assert.Single(calls)
        Assert.Empty(calls(0))
    End Sub

    ''' <summary>Answers the next message box from a timer that ticks inside its modal loop.</summary>
    Friend Shared Function AnswerMessageBox(answer As DialogResult) As Func(Of Boolean)
        Dim bAnswered As Boolean = False
        ' The Tick event runs on the UI thread inside the message box's modal loop every 100 ms
        ' until a form whose type name contains "MessageBox" is found. Setting its DialogResult
        ' closes it with the given answer.
        Dim t As New Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name.Contains("MessageBox") Then
                                       t.Stop()
                                       bAnswered = True
                                       f.DialogResult = answer
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return Function() bAnswered
    End Function

    Private Sub DoubleClick(ctl As Control)
        ' Text boxes are driven through OnMouseDoubleClick with a two-click left-button event, and
        ' other controls through OnDoubleClick.
        If TypeOf ctl Is TextBox Then
            ctl.GetType().GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ctl, {New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0)})
        Else
            ctl.GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ctl, {EventArgs.Empty})
        End If
    End Sub

End Class
