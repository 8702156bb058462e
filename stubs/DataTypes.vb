' Stand-in for the outside model library's data type list (Ralvaria.Models.modXPEModelDataTypes):
' every spelling the forms use; two names of one thing share one value.
Namespace Ralvaria.Models

    Public Module modXPEModelDataTypes

        Public Enum ApplicationDataTypes
            BADGES = 1
            BADGE = BADGES
            BADGETYPE = 2
            BadgeTypes = BADGETYPE
            BADGEPRINTERS = 3
            BadgeLayout = 4
            CLIENTSETTINGS = 5
            CLIENTSETTING = CLIENTSETTINGS
            COMPANY = 6
            Companies = COMPANY
            DOORS = 7
            Door = DOORS
            GROUPS = 8
            GROUP = GROUPS
            GroupHolidays = 9
            GroupReaders = 10
            GroupZones = 11
            GroupUser = 12
            groupsUsers = GroupUser
            HOLIDAYS = 13
            holiday = HOLIDAYS
            PreRegistration = 14
            READERS = 15
            Reader = READERS
            ROLES = 16
            TIMEZONES = 17
            TIMEZONE = TIMEZONES
            UDFs = 18
            USERPROFILES = 19
            USERPROFILE = USERPROFILES
            usersUDFs = 20
            USERUDFS = usersUDFs
            VEHICLETYPES = 21
            VEHICLETYPE = VEHICLETYPES
            WATCHLISTS = 22
            WATCHLIST = WATCHLISTS
            ZONES = 23
            ZONE = ZONES
            host = 24
            last_zone = 25
            logins = 26
            picture = 27
            timezonesUsers = 28
            usersZones = 29
            vehicleTypesUsers = 30
            USERS = 31
            FINGERPRINTS = 32
            ALARMS = 33
            READERLOCATIONS = 34
        End Enum

        Private ReadOnly m_types As New Dictionary(Of ApplicationDataTypes, Type) From {
            {ApplicationDataTypes.BADGES, GetType(BadgeData)},
            {ApplicationDataTypes.BADGETYPE, GetType(BadgeTypeData)},
            {ApplicationDataTypes.BADGEPRINTERS, GetType(BadgePrinterData)},
            {ApplicationDataTypes.BadgeLayout, GetType(BadgeLayoutData)},
            {ApplicationDataTypes.CLIENTSETTINGS, GetType(ClientSettingsData)},
            {ApplicationDataTypes.COMPANY, GetType(CompanyData)},
            {ApplicationDataTypes.DOORS, GetType(DoorData)},
            {ApplicationDataTypes.GROUPS, GetType(GroupData)},
            {ApplicationDataTypes.GroupHolidays, GetType(GroupHolidayData)},
            {ApplicationDataTypes.GroupReaders, GetType(GroupReaderData)},
            {ApplicationDataTypes.GroupZones, GetType(GroupZoneData)},
            {ApplicationDataTypes.GroupUser, GetType(GroupUserData)},
            {ApplicationDataTypes.HOLIDAYS, GetType(HolidayData)},
            {ApplicationDataTypes.PreRegistration, GetType(PreRegistrationData)},
            {ApplicationDataTypes.READERS, GetType(ReaderData)},
            {ApplicationDataTypes.ROLES, GetType(RoleData)},
            {ApplicationDataTypes.TIMEZONES, GetType(TimezoneData)},
            {ApplicationDataTypes.UDFs, GetType(UserDefinedData)},
            {ApplicationDataTypes.USERPROFILES, GetType(UserProfileData)},
            {ApplicationDataTypes.usersUDFs, GetType(UsersUDFsData)},
            {ApplicationDataTypes.VEHICLETYPES, GetType(VehicleTypeData)},
            {ApplicationDataTypes.WATCHLISTS, GetType(WatchListData)},
            {ApplicationDataTypes.ZONES, GetType(ZoneData)},
            {ApplicationDataTypes.host, GetType(HostData)},
            {ApplicationDataTypes.last_zone, GetType(UserLastZoneData)},
            {ApplicationDataTypes.logins, GetType(LoginData)},
            {ApplicationDataTypes.picture, GetType(PictureData)},
            {ApplicationDataTypes.timezonesUsers, GetType(TimezonesUserData)},
            {ApplicationDataTypes.usersZones, GetType(UserZoneData)},
            {ApplicationDataTypes.vehicleTypesUsers, GetType(UserVehicleTypeData)},
            {ApplicationDataTypes.USERS, GetType(UserData)},
            {ApplicationDataTypes.FINGERPRINTS, GetType(FingerprintData)},
            {ApplicationDataTypes.ALARMS, GetType(AlarmActivityData)},
            {ApplicationDataTypes.READERLOCATIONS, GetType(ReaderLocationData)}
        }

        Public Function GetTypeFromApplicationDataType(t As ApplicationDataTypes) As Type
            Dim tp As Type = Nothing
            If m_types.TryGetValue(t, tp) Then Return tp
            Throw New ArgumentException("Unknown data type " & t.ToString())
        End Function

    End Module

End Namespace
