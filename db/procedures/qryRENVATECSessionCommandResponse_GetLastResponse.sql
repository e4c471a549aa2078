CREATE PROCEDURE qryRENVATECSessionCommandResponse_GetLastResponse(IN sessionCommandID INT)
SELECT r.* FROM SessionCommandResponse r WHERE r.SessionCommandID = sessionCommandID ORDER BY r.ResponseDate DESC, r.SessionCommandResponseID DESC LIMIT 1;
