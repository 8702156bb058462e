''' <summary>
''' The list of frmReaderStatus: a ListView whose rows can be selected several at a time, so an
''' action of its menu applies to every selected reader.
''' </summary>
Public Class ListViewMultiSelectOptions
    Inherits ListView

    Public Sub New()
        MultiSelect = True
    End Sub
End Class
