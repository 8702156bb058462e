' Displays a copy of an image in a viewer window centred over the calling form. Before filling the
' window, ShowImage closes and disposes any other open viewer with the same title. When text is
' allowed, double-clicking the picture swaps it for the text box, and double-clicking the text box
' swaps back.
Imports Ralvaria.Forms
Imports Ralvaria.Utilities

Public Class frmShowQRImage
    Dim m_ImageSize As Size

    Dim height_width_ratio As Double = 0

    Dim m_bLoading As Boolean = True

    Dim m_Text As String = ""
    Dim m_bAllowShowingText As Boolean = False


    ''' <summary>
    ''' An omitted resize arrives as Size.Empty, so the window keeps its current size. This method
    ''' must run before the double-click handlers have anything to show.
    ''' </summary>
    Public Sub ShowImage(ByVal callingParent As Form, ByVal imgInput As Image, ByVal sTitle As String, ByVal sText As String, ByVal bAllowShowingText As Boolean, Optional ByVal resize As Size = Nothing)
        Dim sourceForm As Form = callingParent.FindForm()

        Dim CurrentlyOpenedForms As List(Of Form) = New List(Of Form)
        ' Viewers are matched by their title alone, so viewers with different titles stay open
        ' side by side.
        For Each f As Form In System.Windows.Forms.Application.OpenForms
            If TypeOf f Is frmShowQRImage Then
                If f.Text = sTitle Then
                    CurrentlyOpenedForms.Add(f)
                End If
            End If
        Next

        If CurrentlyOpenedForms.Count > 0 Then
            For i As Integer = 0 To CurrentlyOpenedForms.Count - 1
                Dim frmDlg As Form
                frmDlg = CurrentlyOpenedForms(i)
                frmDlg.Close()
                frmDlg.Dispose()
            Next
        End If


        Dim imgClone As Image
        ' The copy belongs to this form, so the old picture can be disposed below without touching
        ' the caller's image.
        imgClone = CType(imgInput.Clone, Image)


        If picImage.Image Is Nothing = False Then
            picImage.Image.Dispose()
            picImage.Image = Nothing
        End If

        m_ImageSize = imgClone.Size

        m_bAllowShowingText = bAllowShowingText
        If String.IsNullOrEmpty(sText) = True Then
            txtQRData.Hide()
        Else
            txtQRData.Show()
            txtQRData.Text = sText
        End If

        picImage.Image = imgClone

        ' Height over width, for example 200 high by 400 wide gives 0.5.
        height_width_ratio = CDbl(imgClone.Height) / CDbl(imgClone.Width)

        If resize.IsEmpty = False Then
            Me.Size = resize
        End If

        Me.Text = sTitle

        ' Centres on the source form, for example a source at X=100 that is 800 wide and a window
        ' 400 wide give x = 100 + 200 = 300.
        Dim x As Integer = sourceForm.Location.X + (sourceForm.Width - Me.Width) \ 2
        Dim y As Integer = sourceForm.Location.Y + (sourceForm.Height - Me.Height) \ 2

        ' The location is set to Manual before Show so the computed position is used when the
        ' window first appears.
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = New System.Drawing.Point(x, y)

        Me.Show()
        Me.CenterToParent()
        Me.BringToFront()



        ' Cleared only after the window is shown, so it stays True during all of the setup above.
        Me.m_bLoading = False

    End Sub

    Private Sub frmShowQRImage_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub

    Private Sub picImage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picImage.DoubleClick
        ' The text view can only be reached when the caller passed bAllowShowingText as True.
        If m_bAllowShowingText = True Then
            Try
                txtQRData.Show()
                picImage.Hide()
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub txtQRData_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles txtQRData.MouseDoubleClick
        Try
            txtQRData.Hide()
            picImage.Show()
        Catch ex As Exception

        End Try

    End Sub
End Class
