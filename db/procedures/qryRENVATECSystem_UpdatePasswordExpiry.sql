CREATE PROCEDURE qryRENVATECSystem_UpdatePasswordExpiry(IN enforcePasswordExpiry BOOLEAN, IN passwordExpiresAfterDays INT)
UPDATE `System` s SET s.EnforcePasswordExpiry = enforcePasswordExpiry, s.PasswordExpiresAfterDays = passwordExpiresAfterDays;
