CREATE PROCEDURE qryMMSContact_CheckUniqueUserName(IN userName VARCHAR(256))
SELECT IFNULL(MIN(c.ContactID), 0) FROM Contact c WHERE c.UserName = userName;
