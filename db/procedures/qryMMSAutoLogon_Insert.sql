CREATE PROCEDURE qryMMSAutoLogon_Insert(IN autoLogonId CHAR(36), IN userName VARCHAR(256))
INSERT INTO AutoLogon (AutoLogonID, UserName, CreatedUtc) VALUES (autoLogonId, userName, UTC_TIMESTAMP());
