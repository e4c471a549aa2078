CREATE PROCEDURE ClientVersion_GetClientVersionByName(IN clientName VARCHAR(200))
SELECT c.ClientVersionID, c.ClientName, c.Version FROM ClientVersion c WHERE c.ClientName = clientName;
