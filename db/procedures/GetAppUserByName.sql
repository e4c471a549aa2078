CREATE PROCEDURE GetAppUserByName(IN name VARCHAR(256))
SELECT a.AppUserID, a.UserName, a.DisplayName, a.Email, a.IsActive FROM AppUser a WHERE a.UserName = name;
