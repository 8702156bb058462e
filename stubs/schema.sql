-- Stands in for the access-control server's database: the schema of the SQLite data file that
-- XPressEntryServer (the server stand-in) works on. One table per data type the forms use,
-- columns named as the model properties. Booleans are INTEGER 0/1, dates TEXT
-- 'yyyy-MM-dd HH:mm:ss', deleted_at marks a soft-deleted record. No data is seeded.

CREATE TABLE IF NOT EXISTS badges (id INTEGER PRIMARY KEY, badge_no TEXT, facility_code TEXT, user_id INTEGER,
    badge_type_id INTEGER, activation_date TEXT, expiration_date TEXT, pin TEXT, pin_exempt INTEGER, battery INTEGER,
    external_id TEXT, badge_field_data_1 TEXT, badge_field_data_2 TEXT, badge_field_data_3 TEXT, invalid INTEGER,
    deleted_at TEXT);
CREATE TABLE IF NOT EXISTS badge_types (id INTEGER PRIMARY KEY, name TEXT, badges_contain_battery INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS badge_printers (id INTEGER PRIMARY KEY, name TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS badge_layouts (id INTEGER PRIMARY KEY, name TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS client_settings (id INTEGER PRIMARY KEY, name TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS companies (id INTEGER PRIMARY KEY, name TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS watch_lists (id INTEGER PRIMARY KEY, name TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS timezones (id INTEGER PRIMARY KEY, name TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS vehicle_types (id INTEGER PRIMARY KEY, name TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS udfs (id INTEGER PRIMARY KEY, name TEXT, deleted_at TEXT);

CREATE TABLE IF NOT EXISTS doors (id INTEGER PRIMARY KEY, name TEXT, badge_id INTEGER, zone_1_id INTEGER, zone_2_id INTEGER,
    printer_id INTEGER, external_entry_reader_id INTEGER, external_exit_reader_id INTEGER, external_data_2 TEXT,
    gps_location TEXT, gps_radius INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS zones (id INTEGER PRIMARY KEY, name TEXT, description TEXT, parent_zone_id INTEGER,
    zone_outside INTEGER, is_muster_point INTEGER, is_hazard_area INTEGER, is_global INTEGER, max_occupancy INTEGER,
    deleted_at TEXT);
CREATE TABLE IF NOT EXISTS holidays (id INTEGER PRIMARY KEY, name TEXT, description TEXT, start_date TEXT, end_date TEXT,
    repeat_yearly INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS roles (id INTEGER PRIMARY KEY, name TEXT, is_default INTEGER, is_admin INTEGER,
    can_edit_records INTEGER, can_enter_exit_users INTEGER, can_view_records INTEGER, can_print_badges INTEGER,
    can_set_badge_status INTEGER, client_settings_id INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS user_profiles (id INTEGER PRIMARY KEY, name TEXT, is_default INTEGER, can_login_handheld INTEGER,
    is_handheld_admin INTEGER, badge_layout_id INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS pre_registrations (id INTEGER PRIMARY KEY, visitor_first_name TEXT, visitor_last_name TEXT,
    visitor_email TEXT, sponsor_id INTEGER, sponsor_name TEXT, arrival_date TEXT, days INTEGER, deleted_at TEXT);
-- The sponsor's name, as the pre-registration list filters by it, follows the sponsor user.
CREATE TRIGGER IF NOT EXISTS pre_registrations_sponsor_added AFTER INSERT ON pre_registrations BEGIN
    UPDATE pre_registrations SET sponsor_name = (SELECT first_name || ' ' || last_name FROM users WHERE id = NEW.sponsor_id) WHERE id = NEW.id; END;
CREATE TRIGGER IF NOT EXISTS pre_registrations_sponsor_changed AFTER UPDATE ON pre_registrations BEGIN
    UPDATE pre_registrations SET sponsor_name = (SELECT first_name || ' ' || last_name FROM users WHERE id = NEW.sponsor_id) WHERE id = NEW.id; END;

CREATE TABLE IF NOT EXISTS groups (id INTEGER PRIMARY KEY, name TEXT, is_default INTEGER, allows_reader_login INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS group_readers (id INTEGER PRIMARY KEY, group_id INTEGER, reader_id INTEGER, timezone_id INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS group_zones (id INTEGER PRIMARY KEY, group_id INTEGER, zone_id INTEGER, timezone_id INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS group_holidays (id INTEGER PRIMARY KEY, group_id INTEGER, holiday_id INTEGER, timezone_id INTEGER, deleted_at TEXT);

CREATE TABLE IF NOT EXISTS users (id INTEGER PRIMARY KEY, first_name TEXT, last_name TEXT, mi TEXT, full_name TEXT, email TEXT,
    telephone TEXT, telephone_cell TEXT, address_line_1 TEXT, address_line_2 TEXT, address_city TEXT, state TEXT,
    address_zip TEXT, job_title TEXT, employee_no TEXT, company_id INTEGER, gender INTEGER, user_profile_id INTEGER,
    watch_list_id INTEGER, start_date TEXT, end_date TEXT, is_visitor INTEGER, is_host INTEGER, host_id INTEGER,
    current_zone_id INTEGER, last_seen_reader_id INTEGER, badge_field_data_1 TEXT, badge_field_data_2 TEXT,
    badge_field_data_3 TEXT, external_id TEXT, last_form_field_response TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS groups_users (id INTEGER PRIMARY KEY, group_id INTEGER, user_id INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS users_zones (id INTEGER PRIMARY KEY, user_id INTEGER, zone_id INTEGER, timezone_id INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS timezones_users (id INTEGER PRIMARY KEY, user_id INTEGER, timezone_id INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS vehicle_types_users (id INTEGER PRIMARY KEY, user_id INTEGER, vehicle_type_id INTEGER, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS users_udfs (id INTEGER PRIMARY KEY, user_id INTEGER, udf_id INTEGER, value TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS pictures (id INTEGER PRIMARY KEY, user_id INTEGER, picture BLOB, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS logins (id INTEGER PRIMARY KEY, user_id INTEGER, name TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS user_last_zones (id INTEGER PRIMARY KEY, user_id INTEGER, zone_id INTEGER, current_zone TEXT,
    last_seen_reader_name TEXT, current_zone_timestamp TEXT, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS fingerprints (id INTEGER PRIMARY KEY, user_id INTEGER, deleted_at TEXT);

-- Readers: which are connected is data (connected 1/0); their reported status and locations.
CREATE TABLE IF NOT EXISTS readers (id INTEGER PRIMARY KEY, name TEXT, guid TEXT, door_id INTEGER, external_id TEXT,
    notify_offline INTEGER, connected INTEGER DEFAULT 0, deleted_at TEXT);
CREATE TABLE IF NOT EXISTS reader_statuses (reader_id INTEGER PRIMARY KEY, last_synced_at TEXT, last_ip_address TEXT,
    last_sync_version TEXT, battery_level INTEGER);
CREATE TABLE IF NOT EXISTS reader_locations (id INTEGER PRIMARY KEY, reader_id INTEGER, gps_location TEXT, deleted_at TEXT);

-- Alarms: timestamp in UTC; acknowledged_by lists the login ids that acknowledged, as ':3:7:'.
CREATE TABLE IF NOT EXISTS alarms (id INTEGER PRIMARY KEY, timestamp TEXT, source TEXT, source_type INTEGER,
    description TEXT, acknowledged_by TEXT DEFAULT '');
