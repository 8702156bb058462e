''' <summary>The QR-image and deleted-badges dialogs.</summary>
Public Class DialogTests

    <Fact>
    Public Sub QRImageShowsImageAndTextCentredOnTheCaller()
        Using caller As New Form() With {.StartPosition = FormStartPosition.Manual, .Location = New Point(100, 50), .Size = New Size(800, 600)}
            caller.Show()
            Dim img As New Bitmap(200, 100)
            Dim dlg As New frmShowQRImage()
            dlg.ShowImage(caller, img, "QR", "payload", True)
            Application.DoEvents()
            Assert.Equal("QR", dlg.Text)
            Assert.Equal(New Size(200, 100), dlg.picImage.Image.Size)
            Assert.NotSame(img, dlg.picImage.Image)
            Assert.Equal("payload", dlg.txtQRData.Text)
            Assert.Equal(100 + (800 - dlg.Width) \ 2, dlg.Location.X)
            Assert.Equal(50 + (600 - dlg.Height) \ 2, dlg.Location.Y)
            ' A second dialog with the same title replaces the first.
            Dim dlg2 As New frmShowQRImage()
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
    Public Sub ClosingWithoutSubmittingAsksToKeepTheBadgesDeleted()
        Dim calls As New List(Of List(Of Ralvaria.Models.BaseData))
        Dim dlg As New frmShowBadges(Function(lst)
                                         calls.Add(lst)
                                         Return Task.FromResult(New XPressEntry.ErrorResult())
                                     End Function)
        dlg.Show()
        AnswerMessageBox(DialogResult.No)
        dlg.Close()
        Assert.False(dlg.IsDisposed)
        Assert.Empty(calls)
        AnswerMessageBox(DialogResult.Yes)
        dlg.Close()
        Assert.Single(calls)
        Assert.Empty(calls(0))
    End Sub

    ''' <summary>Answers the next message box from a timer that ticks inside its modal loop.</summary>
    Friend Shared Sub AnswerMessageBox(answer As DialogResult)
        Dim t As New Timer() With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name.Contains("MessageBox") Then
                                       t.Stop()
                                       f.DialogResult = answer
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    Private Sub DoubleClick(ctl As Control)
        If TypeOf ctl Is TextBox Then
            ctl.GetType().GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ctl, {New MouseEventArgs(MouseButtons.Left, 2, 1, 1, 0)})
        Else
            ctl.GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ctl, {EventArgs.Empty})
        End If
    End Sub

End Class
