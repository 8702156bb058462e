' Stand-in for the access-control server (the service behind IXPressEntryAPI): it does the data
' work in-process over a SQLite file with the tables of schema.sql, and records what it would have
' sent to the readers. It commands no reader.
Imports System.Globalization
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite
Imports Ralvaria.Authentication
Imports Ralvaria.Models
Imports Ralvaria.Utilities.Logging

Namespace XPressEntry

    Public Class XPressEntryServer
        Implements IXPressEntryAPI

        Private Const DATE_FORMAT As String = "yyyy-MM-dd HH:mm:ss"
        Private Const PROPS As BindingFlags = BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase

        Private Shared ReadOnly s_tables As New Dictionary(Of Type, String) From {
            {GetType(BadgeData), "badges"}, {GetType(BadgeTypeData), "badge_types"}, {GetType(BadgePrinterData), "badge_printers"},
            {GetType(BadgeLayoutData), "badge_layouts"}, {GetType(ClientSettingsData), "client_settings"},
            {GetType(CompanyData), "companies"}, {GetType(WatchListData), "watch_lists"}, {GetType(TimezoneData), "timezones"},
            {GetType(VehicleTypeData), "vehicle_types"}, {GetType(UserDefinedData), "udfs"}, {GetType(DoorData), "doors"},
            {GetType(ZoneData), "zones"}, {GetType(HolidayData), "holidays"}, {GetType(RoleData), "roles"},
            {GetType(UserProfileData), "user_profiles"}, {GetType(PreRegistrationData), "pre_registrations"},
            {GetType(GroupData), "groups"}, {GetType(GroupReaderData), "group_readers"}, {GetType(GroupZoneData), "group_zones"},
            {GetType(GroupHolidayData), "group_holidays"}, {GetType(UserData), "users"}, {GetType(GroupUserData), "groups_users"},
            {GetType(UserZoneData), "users_zones"}, {GetType(TimezonesUserData), "timezones_users"},
            {GetType(UserVehicleTypeData), "vehicle_types_users"}, {GetType(UsersUDFsData), "users_udfs"},
            {GetType(PictureData), "pictures"}, {GetType(LoginData), "logins"}, {GetType(HostData), "users"},
            {GetType(UserLastZoneData), "user_last_zones"}, {GetType(FingerprintData), "fingerprints"},
            {GetType(ReaderData), "readers"}, {GetType(ReaderLocationData), "reader_locations"}, {GetType(AlarmActivityData), "alarms"}
        }

        ''' <summary>
        ''' The rows GetDataObject fills lstDependencies from: those holding the record's key (group_id, user_id),
        ''' or the one the record points at (a user's host_id names the HostData).
        ''' </summary>
        Private Shared ReadOnly s_children As New Dictionary(Of Type, Type()) From {
            {GetType(GroupData), {GetType(GroupReaderData), GetType(GroupZoneData), GetType(GroupHolidayData)}},
            {GetType(UserData), {GetType(BadgeData), GetType(UserZoneData), GetType(GroupUserData), GetType(TimezonesUserData),
                                 GetType(UserVehicleTypeData), GetType(UsersUDFsData), GetType(PictureData), GetType(LoginData),
                                 GetType(HostData), GetType(UserLastZoneData)}}
        }

        Private ReadOnly m_sConnection As String
        Private ReadOnly m_columns As New Dictionary(Of String, List(Of String))
        Private m_iLastAlarmID As Integer = -1
        Private m_sLastErrorMessage As String = ""

        Public Event DoorChanged(door As DoorData)
        Public Event ReaderChanged(reader As ReaderData)
        Public Event AlarmsReceived(lst As List(Of AlarmActivityData))
        Public Event AlarmsUpdated(lst As List(Of AlarmActivityData))
        Public Event ErrorMessageShown(sMessage As String)

        ''' <summary>The badges RFID_NotifyReadersToUpdatePersonel was sent, in order.</summary>
        Public ReadOnly Property NotifiedBadges As New List(Of BadgeData)
        ''' <summary>The deleted badge numbers RFID_NotifyReadersToUpdatePersonel was sent, in order.</summary>
        Public ReadOnly Property NotifiedDeletedBadgeNos As New List(Of String)

        Public ReadOnly Property LastErrorMessage As String
            Get
                Return m_sLastErrorMessage
            End Get
        End Property

        Shared Sub New()
            SQLitePCL.Batteries_V2.Init()
        End Sub

        ''' <summary>Opens the data file, creating it and the tables it lacks.</summary>
        Public Sub New(sDataFile As String)
            m_sConnection = New SqliteConnectionStringBuilder() With {.DataSource = sDataFile}.ToString()
            Dim sSchema As String
            Using st = GetType(XPressEntryServer).Assembly.GetManifestResourceStream("XPressEntry.schema.sql"), rd As New IO.StreamReader(st)
                sSchema = rd.ReadToEnd()
            End Using
            Using cn = Open()
                Exec(cn, Nothing, sSchema)
                For Each sTable In s_tables.Values
                    m_columns(sTable) = ReadColumn(cn, "SELECT name FROM pragma_table_info(@t)", P("@t", sTable)).Select(Function(o) CStr(o)).ToList()
                Next
            End Using
        End Sub

#Region "Records"

        Public Function FindDataObjects(t As ApplicationDataTypes, sWhere As String, iLimit As Integer, iOffset As Integer, sOrderBy As String, ByRef sErr As String, sFields As String) As List(Of BaseData) Implements IXPressEntryAPI.FindDataObjects
            Return Find(t, sWhere, Nothing, iLimit, iOffset, sOrderBy, sErr)
        End Function

        Public Function FindDataObjects(t As ApplicationDataTypes, sWhere As String, dictParams As Dictionary(Of String, Object), sOrderBy As String, ByRef sErr As String) As List(Of BaseData) Implements IXPressEntryAPI.FindDataObjects
            Return Find(t, sWhere, dictParams, -1, 0, sOrderBy, sErr)
        End Function

        Public Function FindDataObjectsAsync(t As ApplicationDataTypes, sWhere As String, iLimit As Integer, iOffset As Integer, sOrderBy As String, operationID As Guid, sFields As String) As Task(Of List(Of BaseData)) Implements IXPressEntryAPI.FindDataObjectsAsync
            Return Task.Run(Function()
                                Dim sErr As String = ""
                                Dim lst As List(Of BaseData) = Find(t, sWhere, Nothing, iLimit, iOffset, sOrderBy, sErr)
                                If lst Is Nothing Then Throw New InvalidOperationException(sErr)
                                Return lst
                            End Function)
        End Function

        ''' <summary>The where and order-by text run as given (rewritten only where SQLite spells it otherwise), limit -1 = all.</summary>
        Private Function Find(t As ApplicationDataTypes, sWhere As String, dictParams As Dictionary(Of String, Object), iLimit As Integer, iOffset As Integer, sOrderBy As String, ByRef sErr As String) As List(Of BaseData)
            Try
                Dim tp As Type = GetTypeFromApplicationDataType(t)
                Dim sSql As String = "SELECT * FROM " & TableOf(tp) & WhereClause(sWhere)
                If Not String.IsNullOrWhiteSpace(sOrderBy) Then sSql &= " ORDER BY " & Rewrite(sOrderBy)
                Dim params As New Dictionary(Of String, Object)
                If dictParams IsNot Nothing Then params = New Dictionary(Of String, Object)(dictParams)
                params("@limit__") = If(iLimit < 0, -1, iLimit)
                params("@offset__") = Math.Max(0, iOffset)
                Using cn = Open()
                    Return ReadAll(cn, Nothing, sSql & " LIMIT @limit__ OFFSET @offset__", params, tp)
                End Using
            Catch ex As Exception
                sErr = ex.Message
                Return Nothing
            End Try
        End Function

        ''' <summary>The record, deleted or not, with its non-deleted child rows as dependencies; Nothing when there is none.</summary>
        Public Function GetDataObject(t As ApplicationDataTypes, iID As Integer, sFields As String) As BaseData Implements IXPressEntryAPI.GetDataObject
            Dim tp As Type = GetTypeFromApplicationDataType(t)
            Using cn = Open()
                Dim lst As List(Of BaseData) = ReadAll(cn, Nothing, "SELECT * FROM " & TableOf(tp) & " WHERE id = @id", P("@id", iID), tp)
                If lst.Count = 0 Then Return Nothing
                Dim children As Type() = Nothing
                If s_children.TryGetValue(tp, children) Then
                    For Each tpChild In children
                        Dim sKey As String = KeyOf(tp), iKey As Integer = iID
                        If tpChild.GetProperty(sKey, PROPS) Is Nothing Then
                            sKey = "id"
                            iKey = CInt(tp.GetProperty(KeyOf(tpChild), PROPS).GetValue(lst(0)))
                        End If
                        Dim sSql As String = "SELECT * FROM " & TableOf(tpChild) & " WHERE " & sKey & " = @id AND deleted_at IS NULL ORDER BY id"
                        lst(0).lstDependencies.AddRange(ReadAll(cn, Nothing, sSql, P("@id", iKey), tpChild).Select(Function(x) New BaseDataDependency(x)))
                    Next
                End If
                Return lst(0)
            End Using
        End Function

        Public Function UpdateOrCreateDataObject(bd As BaseData, ByRef sErr As String) As Boolean Implements IXPressEntryAPI.UpdateOrCreateDataObject
            Try
                Using cn = Open()
                    Store(cn, Nothing, bd)
                End Using
            Catch ex As Exception
                sErr = ex.Message
                Return False
            End Try
            RaiseChanged(bd)
            Return True
        End Function

        ''' <summary>
        ''' In one transaction: stores the record, then each dependency with the record's key set (group_id,
        ''' user_id), or, for one the record points at (a door's badge_id), the record's pointer set to it;
        ''' removed badges are soft-deleted and other removed rows deleted.
        ''' </summary>
        Public Function SaveDataObject(bd As BaseData, lstDependencies As List(Of BaseData), lstRemoved As List(Of BaseData), ByRef sErr As String) As Boolean Implements IXPressEntryAPI.SaveDataObject
            Dim iOldID As Integer = bd.id
            Try
                Using cn = Open(), tx = cn.BeginTransaction()
                    Store(cn, tx, bd)
                    Dim bPointerSet As Boolean = False
                    For Each dep In If(lstDependencies, New List(Of BaseData))
                        If dep Is Nothing Then Continue For
                        Dim pParentKey As PropertyInfo = dep.GetType().GetProperty(KeyOf(bd.GetType()), PROPS)
                        If pParentKey IsNot Nothing Then pParentKey.SetValue(dep, bd.id)
                        Store(cn, tx, dep)
                        Dim pPointer As PropertyInfo = bd.GetType().GetProperty(KeyOf(dep.GetType()), PROPS)
                        If pParentKey Is Nothing AndAlso pPointer IsNot Nothing Then
                            pPointer.SetValue(bd, dep.id)
                            bPointerSet = True
                        End If
                    Next
                    If bPointerSet Then Store(cn, tx, bd)
                    For Each removed In If(lstRemoved, New List(Of BaseData))
                        If removed Is Nothing OrElse removed.id <= 0 Then Continue For
                        Dim sTable As String = TableOf(removed.GetType())
                        If TypeOf removed Is BadgeData Then
                            Exec(cn, tx, "UPDATE badges SET deleted_at = @now WHERE id = @id", P("@now", Date.UtcNow, "@id", removed.id))
                        Else
                            Exec(cn, tx, "DELETE FROM " & sTable & " WHERE id = @id", P("@id", removed.id))
                        End If
                    Next
                    tx.Commit()
                End Using
            Catch ex As Exception
                bd.id = iOldID
                sErr = ex.Message
                Return False
            End Try
            RaiseChanged(bd)
            Return True
        End Function

        ''' <summary>Soft delete: sets deleted_at to now (UTC).</summary>
        Public Function DeleteDataObject(bd As BaseData, ByRef sErr As String) As Boolean Implements IXPressEntryAPI.DeleteDataObject
            Return SetDeletedAt(bd, Date.UtcNow, sErr)
        End Function

        Public Function RestoreDataObject(bd As BaseData, ByRef sErr As String) As Boolean Implements IXPressEntryAPI.RestoreDataObject
            Return SetDeletedAt(bd, Nothing, sErr)
        End Function

        Private Function SetDeletedAt(bd As BaseData, dWhen As Date?, ByRef sErr As String) As Boolean
            Try
                Using cn = Open()
                    If Exec(cn, Nothing, "UPDATE " & TableOf(bd.GetType()) & " SET deleted_at = @when WHERE id = @id", P("@when", dWhen, "@id", bd.id)) = 0 Then
                        sErr = bd.GetSingularName() & " " & bd.id & " not found."
                        Return False
                    End If
                End Using
            Catch ex As Exception
                sErr = ex.Message
                Return False
            End Try
            bd.deleted_at = If(dWhen.HasValue, CStr(ToDb(dWhen.Value)), Nothing)
            RaiseChanged(bd)
            Return True
        End Function

        Private Sub RaiseChanged(bd As BaseData)
            If TypeOf bd Is DoorData Then RaiseEvent DoorChanged(DirectCast(bd, DoorData))
            If TypeOf bd Is ReaderData Then RaiseEvent ReaderChanged(DirectCast(bd, ReaderData))
        End Sub

#End Region

#Region "Readers"

        Public Function GetAllHandhelds(ByRef sErr As String) As List(Of ReaderData) Implements IXPressEntryAPI.GetAllHandhelds
            Return Find(ApplicationDataTypes.READERS, " deleted_at IS NULL ", Nothing, -1, 0, "name", sErr)?.Cast(Of ReaderData).ToList()
        End Function

        Public Function GetConnectedReaderStreams() As List(Of ReaderData) Implements IXPressEntryAPI.GetConnectedReaderStreams
            Dim sErr As String = ""
            Dim lst As List(Of BaseData) = Find(ApplicationDataTypes.READERS, " deleted_at IS NULL AND connected = 1 ", Nothing, -1, 0, "name", sErr)
            If lst Is Nothing Then DatabaseLogger.AddToDatabaseLog("GetConnectedReaderStreams: " & sErr, LOG_TYPE.ERR, LOG_SOURCE.Server)
            Return lst?.Cast(Of ReaderData).ToList()
        End Function

        Public Sub RFID_NotifyReadersToUpdatePersonel(lstBadges As List(Of BadgeData), lstDeletedBadgeNos As List(Of String)) Implements IXPressEntryAPI.RFID_NotifyReadersToUpdatePersonel
            If lstBadges IsNot Nothing Then NotifiedBadges.AddRange(lstBadges)
            If lstDeletedBadgeNos IsNot Nothing Then NotifiedDeletedBadgeNos.AddRange(lstDeletedBadgeNos)
        End Sub

        ''' <summary>Hands the message to the host (ErrorMessageShown) without blocking.</summary>
        Public Sub ShowErrorMessage(sMessage As String) Implements IXPressEntryAPI.ShowErrorMessage
            m_sLastErrorMessage = sMessage
            RaiseEvent ErrorMessageShown(sMessage)
        End Sub

#End Region

#Region "Alarms"

        ''' <summary>The alarms as frmAlarms queries them: its where text runs over these column names.</summary>
        Private Shared Function AlarmsView() As String
            Dim sCase As String = String.Concat([Enum].GetValues(GetType(AlarmActivityData.AlarmTypeEnum)).Cast(Of Integer)().
                Select(Function(i) " WHEN " & i & " THEN '" & AlarmActivityData.AlarmTypeName(i) & "'"))
            Return "(SELECT id, timestamp AS Timestamp, source AS Source, CASE source_type" & sCase & " ELSE 'Unknown' END AS Type," &
                   " source_type, description AS Description, acknowledged_by FROM alarms)"
        End Function

        ''' <summary>
        ''' A page of alarms, newest first, as the DataSet table "Table". Timestamp holds UTC; the column's
        ''' default mode keeps it as Kind Unspecified, which ToLocalTime (as frmAlarms calls it) treats as UTC.
        ''' </summary>
        Public Function GetAlarms(sWhere As String, iRows As Integer, iOffset As Integer) As DataSet Implements IXPressEntryAPI.GetAlarms
            Dim tbl As New DataTable("Table")
            tbl.Columns.Add("id", GetType(Integer))
            tbl.Columns.Add("Timestamp", GetType(DateTime))
            tbl.Columns.Add("Source", GetType(String))
            tbl.Columns.Add("Type", GetType(String))
            tbl.Columns.Add("source_type", GetType(Integer))
            tbl.Columns.Add("Description", GetType(String))
            tbl.Columns.Add("acknowledged_by", GetType(String))
            Try
                Dim sSql As String = "SELECT * FROM " & AlarmsView() & WhereClause(sWhere) & " ORDER BY Timestamp DESC, id DESC LIMIT @rows OFFSET @offset"
                Using cn = Open(), cmd = NewCommand(cn, Nothing, sSql, P("@rows", If(iRows < 0, -1, iRows), "@offset", Math.Max(0, iOffset))), rd = cmd.ExecuteReader()
                    While rd.Read()
                        Dim row As DataRow = tbl.NewRow()
                        For Each col As DataColumn In tbl.Columns
                            Dim o As Object = rd(col.ColumnName)
                            If o IsNot DBNull.Value Then row(col) = FromDb(o, col.DataType)
                        Next
                        tbl.Rows.Add(row)
                    End While
                End Using
            Catch ex As Exception
                DatabaseLogger.AddToDatabaseLog("GetAlarms: " & ex.Message, LOG_TYPE.ERR, LOG_SOURCE.Server)
                Return Nothing
            End Try
            Dim ds As New DataSet()
            ds.Tables.Add(tbl)
            Return ds
        End Function

        ''' <summary>How many alarms match the where text and are (not) acknowledged by the signed-in login.</summary>
        Public Function GetAlarmsCount(bAcknowledged As Boolean, sWhere As String, ByRef sErr As String) As Integer Implements IXPressEntryAPI.GetAlarmsCount
            Try
                Dim sWhereAll As String = WhereClause(sWhere)
                Dim sAck As String = If(bAcknowledged, "", "NOT ") & "IFNULL(acknowledged_by, '') LIKE @login"
                sWhereAll = If(sWhereAll = "", " WHERE " & sAck, sWhereAll & " AND " & sAck)
                Using cn = Open()
                    Return CInt(ReadColumn(cn, "SELECT COUNT(*) FROM " & AlarmsView() & sWhereAll, P("@login", "%:" & LoggedInUser.LoginID() & ":%"))(0))
                End Using
            Catch ex As Exception
                sErr = ex.Message
                Return 0
            End Try
        End Function

        ''' <summary>(Un)acknowledges all or the listed alarms for the signed-in login; raises AlarmsUpdated with the changed ones.</summary>
        Public Function UpdateAlarms(bAcknowledge As Boolean, Optional lstIDs As List(Of Integer) = Nothing) As Boolean Implements IXPressEntryAPI.UpdateAlarms
            Dim sMark As String = ":" & LoggedInUser.LoginID() & ":"
            Dim changed As New List(Of AlarmActivityData)
            Try
                Using cn = Open(), tx = cn.BeginTransaction()
                    For Each ad In ReadAlarms(cn, tx, "", Nothing)
                        If lstIDs IsNot Nothing AndAlso Not lstIDs.Contains(ad.id) Then Continue For
                        Dim sBy As String = If(ad.acknowledged_by, "")
                        If sBy.Contains(sMark) = bAcknowledge Then Continue For
                        If bAcknowledge Then
                            sBy = If(sBy.EndsWith(":"), sBy & sMark.Substring(1), sBy & sMark)
                        Else
                            sBy = sBy.Replace(sMark, ":")
                            If sBy = ":" Then sBy = ""
                        End If
                        Exec(cn, tx, "UPDATE alarms SET acknowledged_by = @by WHERE id = @id", P("@by", sBy, "@id", ad.id))
                        ad.acknowledged_by = sBy
                        ad.acknowledged = bAcknowledge
                        changed.Add(ad)
                    Next
                    tx.Commit()
                End Using
            Catch ex As Exception
                DatabaseLogger.AddToDatabaseLog("UpdateAlarms: " & ex.Message, LOG_TYPE.ERR, LOG_SOURCE.Server)
                Return False
            End Try
            If changed.Count > 0 Then RaiseEvent AlarmsUpdated(changed)
            Return True
        End Function

        ''' <summary>
        ''' Raises AlarmsReceived with the alarms put into the file since the last call; the first call
        ''' only remembers the highest alarm id. The host calls it on a timer.
        ''' </summary>
        Public Sub CheckForNewAlarms()
            Dim lst As List(Of AlarmActivityData)
            Try
                Using cn = Open()
                    If m_iLastAlarmID < 0 Then
                        m_iLastAlarmID = CInt(ReadColumn(cn, "SELECT IFNULL(MAX(id), 0) FROM alarms", Nothing)(0))
                        Return
                    End If
                    lst = ReadAlarms(cn, Nothing, " id > @last ", P("@last", m_iLastAlarmID))
                End Using
            Catch ex As Exception
                DatabaseLogger.AddToDatabaseLog("CheckForNewAlarms: " & ex.Message, LOG_TYPE.ERR, LOG_SOURCE.Server)
                Return
            End Try
            If lst.Count = 0 Then Return
            m_iLastAlarmID = lst.Max(Function(a) a.id)
            RaiseEvent AlarmsReceived(lst)
        End Sub

        Private Function ReadAlarms(cn As SqliteConnection, tx As SqliteTransaction, sWhere As String, params As Dictionary(Of String, Object)) As List(Of AlarmActivityData)
            Dim sMark As String = ":" & LoggedInUser.LoginID() & ":"
            Dim lst As List(Of AlarmActivityData) = ReadAll(cn, tx, "SELECT * FROM alarms" & WhereClause(sWhere) & " ORDER BY id", params, GetType(AlarmActivityData)).Cast(Of AlarmActivityData).ToList()
            For Each ad In lst
                ad.timestamp = Date.SpecifyKind(ad.timestamp, DateTimeKind.Utc)
                ad.acknowledged_by = If(ad.acknowledged_by, "")
                ad.acknowledged = ad.acknowledged_by.Contains(sMark)
            Next
            Return lst
        End Function

#End Region

#Region "SQLite"

        Private Function Open() As SqliteConnection
            Dim cn As New SqliteConnection(m_sConnection)
            cn.Open()
            Return cn
        End Function

        Private Shared Function TableOf(tp As Type) As String
            Dim s As String = Nothing
            If s_tables.TryGetValue(tp, s) Then Return s
            Throw New ArgumentException("No table holds " & tp.Name)
        End Function

        ''' <summary>The column a child row keeps its parent's id in: GroupData gives group_id, UserData user_id.</summary>
        Private Shared Function KeyOf(tp As Type) As String
            Return Regex.Replace(tp.Name, "Data$", "").ToLowerInvariant() & "_id"
        End Function

        Private Shared Function P(ParamArray nameValues As Object()) As Dictionary(Of String, Object)
            Dim d As New Dictionary(Of String, Object)
            For i As Integer = 0 To nameValues.Length - 2 Step 2
                d(CStr(nameValues(i))) = nameValues(i + 1)
            Next
            Return d
        End Function

        ''' <summary>
        ''' The forms' SQL Server spellings as SQLite spells them, outside quoted literals only:
        ''' ISNULL( is IFNULL(, CONVERT(VARCHAR(n), x, 120) is strftime, + beside a quoted literal is ||.
        ''' </summary>
        Private Shared Function Rewrite(sSql As String) As String
            If String.IsNullOrEmpty(sSql) Then Return ""
            Dim parts As String() = Regex.Split(sSql, "('(?:[^']|'')*')")
            For i As Integer = 0 To parts.Length - 1 Step 2
                Dim s As String = Regex.Replace(parts(i), "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "\bCONVERT\s*\(\s*VARCHAR\s*\(\s*\d+\s*\)\s*,\s*([^,()]+?)\s*,\s*120\s*\)", "strftime('%Y-%m-%d %H:%M:%S', $1)", RegexOptions.IgnoreCase)
                If i > 0 Then s = Regex.Replace(s, "^\s*\+", " ||")
                If i < parts.Length - 1 Then s = Regex.Replace(s, "\+\s*$", "|| ")
                parts(i) = s
            Next
            Return String.Concat(parts)
        End Function

        ''' <summary>" WHERE ..." for the given text, which may already begin with WHERE; "" when it is empty.</summary>
        Private Shared Function WhereClause(sWhere As String) As String
            Dim s As String = Regex.Replace(Rewrite(sWhere).Trim(), "^WHERE\b", "", RegexOptions.IgnoreCase).Trim()
            Return If(s = "", "", " WHERE " & s)
        End Function

        Private Shared Function NewCommand(cn As SqliteConnection, tx As SqliteTransaction, sSql As String, params As Dictionary(Of String, Object)) As SqliteCommand
            Dim cmd As SqliteCommand = cn.CreateCommand()
            cmd.CommandText = sSql
            cmd.Transaction = tx
            If params IsNot Nothing Then
                For Each kv In params
                    cmd.Parameters.AddWithValue(kv.Key, ToDb(kv.Value))
                Next
            End If
            Return cmd
        End Function

        Private Shared Function Exec(cn As SqliteConnection, tx As SqliteTransaction, sSql As String, Optional params As Dictionary(Of String, Object) = Nothing) As Integer
            Using cmd = NewCommand(cn, tx, sSql, params)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Private Shared Function ReadColumn(cn As SqliteConnection, sSql As String, params As Dictionary(Of String, Object)) As List(Of Object)
            Dim lst As New List(Of Object)
            Using cmd = NewCommand(cn, Nothing, sSql, params), rd = cmd.ExecuteReader()
                While rd.Read()
                    lst.Add(rd.GetValue(0))
                End While
            End Using
            Return lst
        End Function

        ''' <summary>Rows as objects of the model class, by property name (any case); a NULL leaves the property's default.</summary>
        Private Function ReadAll(cn As SqliteConnection, tx As SqliteTransaction, sSql As String, params As Dictionary(Of String, Object), tp As Type) As List(Of BaseData)
            Dim lst As New List(Of BaseData)
            Using cmd = NewCommand(cn, tx, sSql, params), rd = cmd.ExecuteReader()
                While rd.Read()
                    Dim bd As BaseData = DirectCast(Activator.CreateInstance(tp), BaseData)
                    For i As Integer = 0 To rd.FieldCount - 1
                        Dim prop As PropertyInfo = tp.GetProperty(rd.GetName(i), PROPS)
                        If prop Is Nothing OrElse Not prop.CanWrite OrElse rd.IsDBNull(i) Then Continue For
                        Dim o As Object = FromDb(rd.GetValue(i), prop.PropertyType)
                        If o IsNot Nothing Then prop.SetValue(bd, o)
                    Next
                    lst.Add(bd)
                End While
            End Using
            If tp Is GetType(ReaderData) AndAlso lst.Count > 0 Then
                Dim statuses As Dictionary(Of Integer, BaseData) = ReadAll(cn, tx, "SELECT reader_id AS id, * FROM reader_statuses", Nothing, GetType(ReaderStatusData)).ToDictionary(Function(s) s.id)
                For Each r As ReaderData In lst
                    Dim st As BaseData = Nothing
                    If statuses.TryGetValue(r.id, st) Then r.reader_status = DirectCast(st, ReaderStatusData)
                Next
            End If
            Return lst
        End Function

        ''' <summary>Inserts the record when its id is not above 0 (setting its id), else updates it; by the table's columns.</summary>
        Private Sub Store(cn As SqliteConnection, tx As SqliteTransaction, bd As BaseData)
            Dim sTable As String = TableOf(bd.GetType())
            Dim values As New Dictionary(Of String, Object)
            For Each sColumn In m_columns(sTable)
                If sColumn = "id" OrElse sColumn = "deleted_at" Then Continue For
                Dim prop As PropertyInfo = bd.GetType().GetProperty(sColumn, PROPS)
                If prop IsNot Nothing AndAlso prop.CanRead Then values("@" & sColumn) = prop.GetValue(bd)
            Next
            Dim names As IEnumerable(Of String) = values.Keys.Select(Function(k) k.Substring(1))
            If bd.id <= 0 Then
                If values.Count = 0 Then
                    Exec(cn, tx, "INSERT INTO " & sTable & " DEFAULT VALUES")
                Else
                    Exec(cn, tx, "INSERT INTO " & sTable & " (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", values.Keys) & ")", values)
                End If
                Using cmd = NewCommand(cn, tx, "SELECT last_insert_rowid()", Nothing)
                    bd.id = CInt(cmd.ExecuteScalar())
                End Using
            ElseIf values.Count > 0 Then
                values("@id") = bd.id
                Exec(cn, tx, "UPDATE " & sTable & " SET " & String.Join(", ", names.Select(Function(n) n & " = @" & n)) & " WHERE id = @id", values)
            End If
        End Sub

        Private Shared Function ToDb(o As Object) As Object
            If o Is Nothing Then Return DBNull.Value
            If TypeOf o Is Boolean Then Return If(CBool(o), 1, 0)
            If TypeOf o Is Date Then Return CDate(o).ToString(DATE_FORMAT, CultureInfo.InvariantCulture)
            Return o
        End Function

        ''' <summary>A column value as the property's type: dates from text, booleans from 0/1; Nothing when it can't be.</summary>
        Private Shared Function FromDb(o As Object, tp As Type) As Object
            tp = If(Nullable.GetUnderlyingType(tp), tp)
            If tp.IsInstanceOfType(o) Then Return o
            If TypeOf o Is String AndAlso CStr(o).Trim() = "" Then Return Nothing
            If tp Is GetType(Date) Then Return Date.Parse(CStr(o), CultureInfo.InvariantCulture)
            If tp Is GetType(Boolean) Then
                If TypeOf o Is String Then Return CStr(o).Trim() = "1" OrElse CStr(o).Trim().Equals("true", StringComparison.OrdinalIgnoreCase)
                Return Convert.ToInt64(o) <> 0
            End If
            If tp.IsPrimitive OrElse tp Is GetType(String) OrElse tp Is GetType(Decimal) Then Return Convert.ChangeType(o, tp, CultureInfo.InvariantCulture)
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
