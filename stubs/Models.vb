' Stand-in for the outside model library (namespace Ralvaria.Models): the record classes with
' the properties the forms read and write, nothing more.
Namespace Ralvaria.Models

    Public Class BaseData
        Public Property id As Integer = -1
        Public Property deleted_at As String
        Public Property lstDependencies As New List(Of BaseDataDependency)
        Public Property external_id As String

        Public Shared Function GetTypeFromApplicationDataType(t As ApplicationDataTypes) As Type
            Return modXPEModelDataTypes.GetTypeFromApplicationDataType(t)
        End Function

        Public Overridable Function GetSingularName() As String
            Return Me.GetType().Name.Replace("Data", "")
        End Function
    End Class

    Public Class BaseDataDependency
        Public Property data As BaseData

        Public Sub New()
        End Sub

        Public Sub New(bd As BaseData)
            data = bd
        End Sub
    End Class

    Public Enum GENDER
        Unknown = 0
        Male = 1
        Female = 2
        Other = 3
    End Enum

    ''' <summary>A badge data field setting as "name|type": its caption comes first.</summary>
    Public Class UDFWithType
        Public Property sName As String = ""

        Public Sub New(sSetting As String)
            sName = If(sSetting, "").Split("|"c)(0)
        End Sub
    End Class

    Public Class GroupData : Inherits BaseData
        Public Property name As String
        Public Property is_default As Boolean
        Public Property allows_reader_login As Boolean
    End Class

    Public Class GroupReaderData : Inherits BaseData
        Public Property group_id As Integer
        Public Property reader_id As Integer
        Public Property timezone_id As Integer = -1
    End Class

    Public Class GroupZoneData : Inherits BaseData
        Public Property group_id As Integer
        Public Property zone_id As Integer
        Public Property timezone_id As Integer = -1
    End Class

    Public Class GroupHolidayData : Inherits BaseData
        Public Property group_id As Integer
        Public Property holiday_id As Integer
        Public Property timezone_id As Integer = -1
    End Class

    Public Class GroupUserData : Inherits BaseData
        Public Property group_id As Integer
        Public Property user_id As Integer
    End Class

    Public Class ReaderStatusData : Inherits BaseData
        Public Property last_synced_at As Date?
        Public Property last_ip_address As String
        Public Property last_sync_version As String
        Public Property battery_level As Integer = -1
    End Class

    Public Class ReaderData : Inherits BaseData
        Public Property name As String
        Public Property guid As String
        Public Property door_id As Integer = -1
        Public Property notify_offline As Boolean
        Public Property reader_status As New ReaderStatusData
    End Class

    Public Class ReaderLocationData : Inherits BaseData
        Public Property reader_id As Integer
        Public Property gps_location As String
    End Class

    Public Class TimezoneData : Inherits BaseData
        Public Property name As String
    End Class

    Public Class ZoneData : Inherits BaseData
        Public Property name As String
        Public Property description As String
        Public Property parent_zone_id As Integer = -1
        Public Property zone_outside As Boolean
        Public Property is_muster_point As Boolean
        Public Property is_hazard_area As Boolean
        Public Property is_global As Boolean
        Public Property max_occupancy As Integer
    End Class

    Public Class HolidayData : Inherits BaseData
        Public Property name As String
        Public Property description As String
        Public Property start_date As Date = Today
        Public Property end_date As Date = Today
        Public Property repeat_yearly As Boolean
    End Class

    Public Class DoorData : Inherits BaseData
        Public Property name As String
        Public Property badge_id As Integer = -1
        Public Property zone_1_id As Integer = -1
        Public Property zone_2_id As Integer = -1
        Public Property printer_id As Integer = -1
        Public Property external_entry_reader_id As Integer = -1
        Public Property external_exit_reader_id As Integer = -1
        Public Property external_data_2 As String
        Public Property gps_location As String
        Public Property gps_radius As Integer
        Public Property zone_start_name As String
        Public Property zone_end_name As String
        Public Property external_entry_reader_name As String
        Public Property external_exit_reader_name As String
    End Class

    Public Class BadgeData : Inherits BaseData
        Public Property badge_no As String
        Public Property facility_code As String
        Public Property user_id As Integer = -1
        Public Property badge_type_id As Integer = -1
        Public Property activation_date As Date?
        Public Property expiration_date As Date?
        Public Property pin As String
        Public Property pin_exempt As Boolean
        Public Property battery As Integer = -1
        Public Property badge_field_data_1 As String
        Public Property badge_field_data_2 As String
        Public Property badge_field_data_3 As String
        Public Property invalid As Boolean
    End Class

    Public Class BadgeTypeData : Inherits BaseData
        Public Property name As String
        Public Property badges_contain_battery As Boolean
    End Class

    Public Class BadgePrinterData : Inherits BaseData
        Public Property name As String
    End Class

    Public Class BadgeLayoutData : Inherits BaseData
        Public Property name As String
    End Class

    Public Class RoleData : Inherits BaseData
        Public Property name As String
        Public Property is_default As Boolean
        Public Property is_admin As Boolean
        Public Property can_edit_records As Boolean
        Public Property can_enter_exit_users As Boolean
        Public Property can_view_records As Boolean
        Public Property can_print_badges As Boolean
        Public Property can_set_badge_status As Boolean
        Public Property client_settings_id As Integer = -1
    End Class

    Public Class ClientSettingsData : Inherits BaseData
        Public Property name As String
    End Class

    Public Class UserProfileData : Inherits BaseData
        Public Property name As String
        Public Property is_default As Boolean
        Public Property can_login_handheld As Boolean
        Public Property is_handheld_admin As Boolean
        Public Property badge_layout_id As Integer = -1
    End Class

    Public Class PreRegistrationData : Inherits BaseData
        Public Property visitor_first_name As String
        Public Property visitor_last_name As String
        Public Property visitor_email As String
        Public Property sponsor_id As Integer = -1
        Public Property sponsor_name As String
        Public Property arrival_date As Date = Today
        Public Property days As Integer
    End Class

    Public Class VehicleTypeData : Inherits BaseData
        Public Property name As String
    End Class

    Public Class CompanyData : Inherits BaseData
        Public Property name As String
    End Class

    Public Class WatchListData : Inherits BaseData
        Public Property name As String
    End Class

    Public Class UserOccupancyData : Inherits BaseData
        Public Property current_zone As String
        Public Property last_seen_reader_name As String
        Public Property current_zone_timestamp As Date?
    End Class

    Public Class UserData : Inherits BaseData
        Public Property first_name As String
        Public Property last_name As String
        Public Property mi As String

        ''' <summary>First and last name, as the server derives it (a host's name shows it).</summary>
        Public ReadOnly Property full_name As String
            Get
                Return Trim(first_name & " " & last_name)
            End Get
        End Property
        Public Property email As String
        Public Property telephone As String
        Public Property telephone_cell As String
        Public Property address_line_1 As String
        Public Property address_line_2 As String
        Public Property address_city As String
        Public Property state As String
        Public Property address_zip As String
        Public Property job_title As String
        Public Property employee_no As String
        Public Property company_id As Integer = -1
        Public Property gender As Integer
        Public Property user_profile_id As Integer = -1
        Public Property watch_list_id As Integer = -1
        Public Property start_date As Date?
        Public Property end_date As Date?
        Public Property is_visitor As Boolean
        Public Property is_host As Boolean
        Public Property host_id As Integer = -1
        Public Property current_zone_id As Integer = -1
        Public Property last_seen_reader_id As Integer = -1
        Public Property badge_field_data_1 As String
        Public Property badge_field_data_2 As String
        Public Property badge_field_data_3 As String
        Public Property user_occupancy As New UserOccupancyData
        Public Property host_name As String
        Public Property last_form_field_response As Date?

        ''' <summary>The zone and reader the occupancy (the user's last-zone record) names.</summary>
        Public ReadOnly Property current_zone As String
            Get
                Return user_occupancy?.current_zone
            End Get
        End Property

        Public ReadOnly Property last_seen_reader_name As String
            Get
                Return user_occupancy?.last_seen_reader_name
            End Get
        End Property

        ''' <summary>When the user entered the current zone, in local time as sFormat writes it; "" when unknown.</summary>
        Public Function GetCurrentZoneTimestampAsLocalTime(sFormat As String) As String
            Dim d As Date? = user_occupancy?.current_zone_timestamp
            Return If(d.HasValue, d.Value.ToLocalTime().ToString(sFormat), "")
        End Function
    End Class

    Public Class UserZoneData : Inherits BaseData
        Public Property user_id As Integer
        Public Property zone_id As Integer
        Public Property timezone_id As Integer = -1
    End Class

    Public Class TimezonesUserData : Inherits BaseData
        Public Property user_id As Integer
        Public Property timezone_id As Integer
    End Class

    Public Class UserVehicleTypeData : Inherits BaseData
        Public Property user_id As Integer
        Public Property vehicle_type_id As Integer
    End Class

    Public Class UserDefinedData : Inherits BaseData
        Public Property name As String
    End Class

    Public Class UsersUDFsData : Inherits BaseData
        Public Property user_id As Integer
        Public Property udf_id As Integer
        Public Property value As String
    End Class

    Public Class PictureData : Inherits BaseData
        Public Property user_id As Integer
        Public Property picture As Byte()
    End Class

    Public Class LoginData : Inherits BaseData
        Public Property user_id As Integer
        Public Property name As String
    End Class

    ''' <summary>The visitor's host: the user that host_id names.</summary>
    Public Class HostData : Inherits UserData
    End Class

    Public Class UserLastZoneData : Inherits UserOccupancyData
        Public Property user_id As Integer
        Public Property zone_id As Integer
    End Class

    Public Class FingerprintData : Inherits BaseData
        Public Property user_id As Integer
    End Class

    Public Class AlarmActivityData : Inherits BaseData
        Public Enum AlarmTypeEnum
            RFID = 0
            MUSTER = 1
            DataManager = 2
            XPTagMUSTERCancelled = 3
            PanicAlarm = 4
            Handheld = 5
            Battery = 6
        End Enum

        Public Property timestamp As Date
        Public Property source As String
        Public Property source_type As Integer
        Public Property description As String
        Public Property acknowledged As Boolean
        Public Property acknowledged_by As String = ""

        ''' <summary>The display text of source_type, as the alarms grid's Type column shows it.</summary>
        Public ReadOnly Property AlarmType As String
            Get
                Return AlarmTypeName(source_type)
            End Get
        End Property

        Public Shared Function AlarmTypeName(iType As Integer) As String
            Dim names As String() = {"RFID", "Muster", "Data Manager", "Muster Cancelled", "Panic", "Handheld", "Battery"}
            Return If(iType >= 0 AndAlso iType < names.Length, names(iType), "Unknown")
        End Function
    End Class

End Namespace
