' Stand-in for the outside client library of the access-control server (namespace XPressEntry):
' the API contract the forms call, the result and settings types, the operation context and
' the client helpers. The server itself is replaced by XPressEntryServer over a SQLite file.
Imports Ralvaria.Models

Namespace XPressEntry

    Public Interface IXPressEntryAPI
        Function FindDataObjects(t As ApplicationDataTypes, sWhere As String, iLimit As Integer, iOffset As Integer, sOrderBy As String, ByRef sErr As String, sFields As String) As List(Of BaseData)
        ''' <summary>As FindDataObjects, with the values of the where text's @parameters.</summary>
        Function FindDataObjects(t As ApplicationDataTypes, sWhere As String, dictParams As Dictionary(Of String, Object), sOrderBy As String, ByRef sErr As String) As List(Of BaseData)
        Function FindDataObjectsAsync(t As ApplicationDataTypes, sWhere As String, iLimit As Integer, iOffset As Integer, sOrderBy As String, operationID As Guid, sFields As String) As Task(Of List(Of BaseData))
        Function GetDataObject(t As ApplicationDataTypes, iID As Integer, sFields As String) As BaseData
        Function UpdateOrCreateDataObject(bd As BaseData, ByRef sErr As String) As Boolean
        ''' <summary>Stores a record with its dependencies and deletes the removed ones, all or nothing.</summary>
        Function SaveDataObject(bd As BaseData, lstDependencies As List(Of BaseData), lstRemoved As List(Of BaseData), ByRef sErr As String) As Boolean
        ''' <summary>Soft delete: sets deleted_at.</summary>
        Function DeleteDataObject(bd As BaseData, ByRef sErr As String) As Boolean
        ''' <summary>Clears deleted_at.</summary>
        Function RestoreDataObject(bd As BaseData, ByRef sErr As String) As Boolean
        Sub RFID_NotifyReadersToUpdatePersonel(lstBadges As List(Of BadgeData), lstDeletedBadgeNos As List(Of String))
        Sub ShowErrorMessage(sMessage As String)
        Function GetAlarms(sWhere As String, iRows As Integer, iOffset As Integer) As DataSet
        Function GetAlarmsCount(bAcknowledged As Boolean, sWhere As String, ByRef sErr As String) As Integer
        Function UpdateAlarms(bAcknowledge As Boolean, Optional lstIDs As List(Of Integer) = Nothing) As Boolean
        Function GetAllHandhelds(ByRef sErr As String) As List(Of ReaderData)
        Function GetConnectedReaderStreams() As List(Of ReaderData)
    End Interface

    Public Class ErrorResult
        Public Property bRet As Boolean = True
        Public Property sErr As String = ""

        Public Sub New()
        End Sub

        Public Sub New(bSuccess As Boolean, sMessage As String)
            bRet = bSuccess
            sErr = sMessage
        End Sub
    End Class

    ''' <summary>The operations one load starts; each gets its own id.</summary>
    Public Class OperationContextCollection
        Private ReadOnly m_ids As New List(Of Guid)
        Public Function CreateOperationId() As Guid
            Dim g As Guid = Guid.NewGuid()
            SyncLock m_ids
                m_ids.Add(g)
            End SyncLock
            Return g
        End Function
    End Class

    Public Class AsyncClientHelpers
        ''' <summary>
        ''' Runs the named functions at once, each with its own operation id, hands each failure to
        ''' onError with the description, and returns the results of those that succeeded by name.
        ''' </summary>
        Public Shared Async Function ExecuteParallelNamedAsync(Of T)(opContext As OperationContextCollection,
                                                                    funcs As Dictionary(Of String, Func(Of Guid, Task(Of T))),
                                                                    onError As Action(Of Exception, String),
                                                                    sDescription As String) As Task(Of Dictionary(Of String, T))
            Dim tasks As New Dictionary(Of String, Task(Of T))
            For Each kv In funcs
                Try
                    tasks(kv.Key) = kv.Value(opContext.CreateOperationId())
                Catch ex As Exception
                    onError?.Invoke(ex, sDescription & ": " & kv.Key)
                End Try
            Next
            Try
                Await Task.WhenAll(tasks.Values.Where(Function(x) x IsNot Nothing))
            Catch
                ' each failure is reported below
            End Try
            Dim results As New Dictionary(Of String, T)
            For Each kv In tasks
                If kv.Value Is Nothing Then Continue For
                If kv.Value.IsFaulted OrElse kv.Value.IsCanceled Then
                    Dim ex As Exception = If(kv.Value.Exception?.InnerException, New TaskCanceledException())
                    onError?.Invoke(ex, sDescription & ": " & kv.Key)
                Else
                    results(kv.Key) = kv.Value.Result
                End If
            Next
            Return results
        End Function
    End Class

    ''' <summary>The console's settings that the forms read; a change is remembered by name until read.</summary>
    Public Class cSettingsVariables
        Private ReadOnly m_values As New Dictionary(Of String, Object)
        Private m_changed As New Hashtable

        Private Function GetValue(Of T)(sName As String, tDefault As T) As T
            Dim o As Object = Nothing
            If m_values.TryGetValue(sName, o) Then Return CType(o, T)
            Return tDefault
        End Function

        Private Sub SetValue(sName As String, o As Object)
            m_values(sName) = o
            m_changed(sName) = o
        End Sub

        ''' <summary>The settings changed since the last call, by name.</summary>
        Public Function GetChangedSettings() As Hashtable
            Dim ht As Hashtable = m_changed
            m_changed = New Hashtable
            Return ht
        End Function

        Public Property NCDoor As String
            Get
                Return GetValue("NCDoor", "Door")
            End Get
            Set(value As String)
                SetValue("NCDoor", value)
            End Set
        End Property
        Public Property NCZone As String
            Get
                Return GetValue("NCZone", "Zone")
            End Get
            Set(value As String)
                SetValue("NCZone", value)
            End Set
        End Property
        Public Property NCUser As String
            Get
                Return GetValue("NCUser", "User")
            End Get
            Set(value As String)
                SetValue("NCUser", value)
            End Set
        End Property
        Public Property NCFirstName As String
            Get
                Return GetValue("NCFirstName", "First Name")
            End Get
            Set(value As String)
                SetValue("NCFirstName", value)
            End Set
        End Property
        Public Property NCLastName As String
            Get
                Return GetValue("NCLastName", "Last Name")
            End Get
            Set(value As String)
                SetValue("NCLastName", value)
            End Set
        End Property
        Public Property TimestampDisplayFormat As String
            Get
                Return GetValue("TimestampDisplayFormat", "yyyy-MM-dd")
            End Get
            Set(value As String)
                SetValue("TimestampDisplayFormat", value)
            End Set
        End Property
        Public Property TimestampDisplayFormatLong As String
            Get
                Return GetValue("TimestampDisplayFormatLong", "yyyy-MM-dd HH:mm:ss")
            End Get
            Set(value As String)
                SetValue("TimestampDisplayFormatLong", value)
            End Set
        End Property
        Public Property IHandheldOfflineHours As Integer
            Get
                Return GetValue("IHandheldOfflineHours", 24)
            End Get
            Set(value As Integer)
                SetValue("IHandheldOfflineHours", value)
            End Set
        End Property
        Public Property QueueReaderUpdatesForHandheldStatus As Boolean
            Get
                Return GetValue("QueueReaderUpdatesForHandheldStatus", True)
            End Get
            Set(value As Boolean)
                SetValue("QueueReaderUpdatesForHandheldStatus", value)
            End Set
        End Property
        Public Property BShowDoorGPSCoordinates As Boolean
            Get
                Return GetValue("BShowDoorGPSCoordinates", False)
            End Get
            Set(value As Boolean)
                SetValue("BShowDoorGPSCoordinates", value)
            End Set
        End Property
        Public Property BShowGPSColumnsInActivityHistory As Boolean
            Get
                Return GetValue("BShowGPSColumnsInActivityHistory", False)
            End Get
            Set(value As Boolean)
                SetValue("BShowGPSColumnsInActivityHistory", value)
            End Set
        End Property
        Public Property BShowDoorExternalData2 As Boolean
            Get
                Return GetValue("BShowDoorExternalData2", False)
            End Get
            Set(value As Boolean)
                SetValue("BShowDoorExternalData2", value)
            End Set
        End Property
        Public Property BPrintVisitorBadgesOnCheckin As Boolean
            Get
                Return GetValue("BPrintVisitorBadgesOnCheckin", False)
            End Get
            Set(value As Boolean)
                SetValue("BPrintVisitorBadgesOnCheckin", value)
            End Set
        End Property
        Public Property BAllowEditingExternalData As Boolean
            Get
                Return GetValue("BAllowEditingExternalData", False)
            End Get
            Set(value As Boolean)
                SetValue("BAllowEditingExternalData", value)
            End Set
        End Property
        Public Property BEnableGenderField As Boolean
            Get
                Return GetValue("BEnableGenderField", True)
            End Get
            Set(value As Boolean)
                SetValue("BEnableGenderField", value)
            End Set
        End Property
        Public Property BWatchLists As Boolean
            Get
                Return GetValue("BWatchLists", True)
            End Get
            Set(value As Boolean)
                SetValue("BWatchLists", value)
            End Set
        End Property
        Public Property BShowBDF1 As Boolean
            Get
                Return GetValue("BShowBDF1", False)
            End Get
            Set(value As Boolean)
                SetValue("BShowBDF1", value)
            End Set
        End Property
        Public Property BDFWithType1 As String
            Get
                Return GetValue("BDFWithType1", "Badge Field 1|Text")
            End Get
            Set(value As String)
                SetValue("BDFWithType1", value)
            End Set
        End Property
        Public Property BShowBDF2 As Boolean
            Get
                Return GetValue("BShowBDF2", False)
            End Get
            Set(value As Boolean)
                SetValue("BShowBDF2", value)
            End Set
        End Property
        Public Property BDFWithType2 As String
            Get
                Return GetValue("BDFWithType2", "Badge Field 2|Text")
            End Get
            Set(value As String)
                SetValue("BDFWithType2", value)
            End Set
        End Property
        Public Property BShowBDF3 As Boolean
            Get
                Return GetValue("BShowBDF3", False)
            End Get
            Set(value As Boolean)
                SetValue("BShowBDF3", value)
            End Set
        End Property
        Public Property BDFWithType3 As String
            Get
                Return GetValue("BDFWithType3", "Badge Field 3|Text")
            End Get
            Set(value As String)
                SetValue("BDFWithType3", value)
            End Set
        End Property
        Public Property BShowBadgeExternalIdInGrid As Boolean
            Get
                Return GetValue("BShowBadgeExternalIdInGrid", False)
            End Get
            Set(value As Boolean)
                SetValue("BShowBadgeExternalIdInGrid", value)
            End Set
        End Property
        Public Property BShowBadgePINInGrid As Boolean
            Get
                Return GetValue("BShowBadgePINInGrid", True)
            End Get
            Set(value As Boolean)
                SetValue("BShowBadgePINInGrid", value)
            End Set
        End Property
        Public Property BShowFacilityCodeInGrid As Boolean
            Get
                Return GetValue("BShowFacilityCodeInGrid", True)
            End Get
            Set(value As Boolean)
                SetValue("BShowFacilityCodeInGrid", value)
            End Set
        End Property
    End Class

End Namespace
