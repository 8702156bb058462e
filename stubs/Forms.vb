' Stand-in for the outside forms library (namespace Ralvaria.Forms): the base form with its
' string table and focus helpers, and the list and combo items that carry an id.
Imports System.Drawing
Imports Ralvaria.Models

Namespace Ralvaria.Forms

    Public Class frmRTLBase
        Inherits Form

        Private Shared ReadOnly m_strings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"cannot_be_empty", "cannot be empty."},
            {"contains_invalid_characters", "contains invalid characters."},
            {"must_be_selected", "must be selected."},
            {"name_length_too_long", "name is too long."},
            {"frmAlarms_No_Alarm_Data_to_display", "No alarm data to display."},
            {"frmAlarms_Source", "Source: "},
            {"frmMain_12428_No_Battery", "No Battery"},
            {"frmMain_4041_Start_", "Start "},
            {"frmMain_4042_End_", "End "},
            {"frmMain_6548__Entry_NA", " Entry N/A"},
            {"frmMain_7857_Company_name_contains_invalid_characters", "Name contains invalid characters."},
            {"frmMain_7871__name_can_not_be_empty", " name can not be empty."},
            {"frmMain_7874__name_contains_invalid_characters", " name contains invalid characters."},
            {"frmMain_7957_This_door_tag_number_is_already_in_use_as_a_badge", "This door tag number is already in use as a badge."},
            {"frmMain_9497_Type_", "Type: "},
            {"frmMain_9498_Time_", "Time: "},
            {"frmMain_9499_Data_", "Data: "}
        }

        ''' <summary>The English text of a string key; an unknown key comes back as itself.</summary>
        Public Function GetLocalizedResource(sKey As String) As String
            Dim s As String = Nothing
            If sKey IsNot Nothing AndAlso m_strings.TryGetValue(sKey, s) Then Return s
            Return sKey
        End Function

        Public Sub SetFocusToTextBox(txt As TextBox)
            If txt Is Nothing Then Return
            txt.Focus()
            txt.SelectAll()
        End Sub

        Public Sub SetFocusToComboBox(cbo As ComboBox)
            If cbo IsNot Nothing Then cbo.Focus()
        End Sub
    End Class

    ''' <summary>A combo entry: the text shown and the record id behind it, kept as text.</summary>
    Public Class ItemWithID
        Public Property Name As String
        Public Property ID As String

        Public Sub New(sName As String, oID As Object)
            Name = sName
            ID = CStr(oID)
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>Selects the entry with this id, or no entry when none has it.</summary>
        Public Shared Sub SetComboEntry(cbo As ComboBox, oID As Object, bAddIfMissing As Boolean)
            Dim iID As Integer = Utilities.modGeneral.NullToInteger(oID, -1)
            For i As Integer = 0 To cbo.Items.Count - 1
                Dim itm As ItemWithID = TryCast(cbo.Items(i), ItemWithID)
                If itm IsNot Nothing AndAlso Utilities.modGeneral.NullToInteger(itm.ID, -1) = iID Then
                    cbo.SelectedIndex = i
                    Return
                End If
            Next
            cbo.SelectedIndex = -1
        End Sub

        ''' <summary>The id of the selected entry, or oDefault when nothing is selected.</summary>
        Public Shared Function GetComboIDValue(cbo As ComboBox, oDefault As Object) As Object
            Dim itm As ItemWithID = TryCast(cbo.SelectedItem, ItemWithID)
            If itm Is Nothing Then Return oDefault
            Return itm.ID
        End Function
    End Class

    Public Class ItemWithIDAndObject
        Inherits ItemWithID
        Public Property oObject As Object

        Public Sub New(sName As String, oID As Object, obj As Object)
            MyBase.New(sName, oID)
            oObject = obj
        End Sub
    End Class

    Public Class ItemWithIDAndBaseData
        Inherits ItemWithID
        Public Property Data As BaseData

        Public Sub New(sName As String, oID As Object, bd As BaseData)
            MyBase.New(sName, oID)
            Data = bd
        End Sub
    End Class

    ''' <summary>A list box entry: the text shown (Value) and the record id behind it.</summary>
    Public Class ListItemWithID
        Public Property Value As String
        Public Property ID As Integer

        Public Sub New(sValue As String, iID As Integer)
            Value = sValue
            ID = iID
        End Sub

        Public Overrides Function ToString() As String
            Return Value
        End Function

        ''' <summary>The index of the list entry with the item's id, or -1.</summary>
        Public Shared Function GetListIdIndex(item As ListItemWithID, lst As ListBox) As Integer
            For i As Integer = 0 To lst.Items.Count - 1
                Dim li As ListItemWithID = TryCast(lst.Items(i), ListItemWithID)
                If li IsNot Nothing AndAlso li.ID = item.ID Then Return i
            Next
            Return -1
        End Function
    End Class

    Public Module modImageProcessing
        ''' <summary>Shows the image in the picture box, scaled to fit inside rect.</summary>
        Public Sub setImageIntoPicRect(img As Image, pic As PictureBox, rect As Rectangle)
            If rect.Width > 0 AndAlso rect.Height > 0 Then pic.Bounds = rect
            pic.SizeMode = PictureBoxSizeMode.Zoom
            pic.Image = img
        End Sub
    End Module

End Namespace
