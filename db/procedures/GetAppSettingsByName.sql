CREATE PROCEDURE GetAppSettingsByName(IN settingName VARCHAR(100))
SELECT AppSettings.SettingKey, AppSettings.SettingValue FROM AppSettings WHERE AppSettings.SettingName = settingName ORDER BY AppSettings.AppSettingsID;
