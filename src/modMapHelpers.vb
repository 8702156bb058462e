' Holds the map reference-point limit and color table and an image file dialog filter.
Imports System.Drawing

Public Class modMapHelpers
    Public Const MAX_REFERENCE_POINTS As Integer = 3
    ''' <summary>
    ''' There is one color per reference point, with three entries to match MAX_REFERENCE_POINTS.
    ''' </summary>
    Public ReadOnly m_mapRefPointColors As Color() = New Color() {Color.Red, Color.Green, Color.Blue}

    Public m_sImageFilter As String = "All Image Formats (*.png;*.bmp;*.jpg;*.jpeg;*.gif;*.tif)|*.png;*.bmp;*.jpg;*.jpeg;*.gif;*.tif|" &
        "Bitmaps (*.bmp)|*.bmp|" &
        "GIFs (*.gif)|*.gif|" &
        "JPEGs (*.jpg)|*.jpg;*.jpeg|" &
        "TIFs (*.tif)|*.tif"

End Class
