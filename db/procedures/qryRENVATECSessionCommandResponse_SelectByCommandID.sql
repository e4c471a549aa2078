CREATE PROCEDURE qryRENVATECSessionCommandResponse_SelectByCommandID(IN sessionCommandID INT)
SELECT r.* FROM SessionCommandResponse r WHERE r.SessionCommandID = sessionCommandID ORDER BY r.ResponseDate, r.SessionCommandResponseID;
