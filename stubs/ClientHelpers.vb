' Stand-in for the outside client library's shared helpers (XPressEntry.cSharedClientHelpers):
' the door list the console keeps, and the name and location look-ups it makes through the API.
Imports Ralvaria.Models

Namespace XPressEntry

    Public Class cSharedClientHelpers
        Private Shared m_lstDoors As List(Of DoorData) = Nothing

        Public Shared Sub FillDoorsList(api As IXPressEntryAPI)
            Dim sErr As String = ""
            Dim lst As List(Of BaseData) = api.FindDataObjects(ApplicationDataTypes.DOORS, " deleted_at IS NULL ", -1, -1, "name ASC", sErr, "")
            m_lstDoors = If(lst Is Nothing, Nothing, lst.Cast(Of DoorData).ToList())
        End Sub

        Public Shared Function GetDoorsList(api As IXPressEntryAPI, bRefresh As Boolean) As List(Of DoorData)
            If bRefresh OrElse m_lstDoors Is Nothing Then FillDoorsList(api)
            Return m_lstDoors
        End Function

        Public Shared Function GetDoorNameFromID(api As IXPressEntryAPI, iDoorID As Integer) As String
            Dim d As DoorData = GetDoorsList(api, False)?.Find(Function(x) x.id = iDoorID)
            Return If(d Is Nothing, "", d.name)
        End Function

        ''' <summary>Puts a changed door into the kept list, replacing the one with its id.</summary>
        Public Shared Sub UpdateDoorRecord(door As DoorData)
            If m_lstDoors Is Nothing OrElse door Is Nothing Then Return
            m_lstDoors.RemoveAll(Function(x) x.id = door.id)
            If door.deleted_at Is Nothing Then m_lstDoors.Add(door)
        End Sub

        ''' <summary>The reader's latest reported location, "" when there is none.</summary>
        Public Shared Function GetReaderLocationFromReaderID(api As IXPressEntryAPI, iReaderID As Integer) As String
            Dim sErr As String = ""
            Dim lst As List(Of BaseData) = api.FindDataObjects(ApplicationDataTypes.READERLOCATIONS, " reader_id = @reader_id ", New Dictionary(Of String, Object) From {{"@reader_id", iReaderID}}, "id DESC", sErr)
            If lst Is Nothing OrElse lst.Count = 0 Then Return ""
            Return DirectCast(lst(0), ReaderLocationData).gps_location
        End Function

        Public Shared Function GetReaderNameFromID(api As IXPressEntryAPI, iReaderID As Integer) As String
            Dim r As ReaderData = TryCast(api.GetDataObject(ApplicationDataTypes.READERS, iReaderID, ""), ReaderData)
            Return If(r Is Nothing, "", r.name)
        End Function

        Public Shared Function GetCurrentZoneFromID(api As IXPressEntryAPI, iZoneID As Integer) As String
            Dim z As ZoneData = TryCast(api.GetDataObject(ApplicationDataTypes.ZONES, iZoneID, ""), ZoneData)
            Return If(z Is Nothing, "", z.name)
        End Function
    End Class

End Namespace
