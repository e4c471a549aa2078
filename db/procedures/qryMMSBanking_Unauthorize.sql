CREATE PROCEDURE qryMMSBanking_Unauthorize(IN entityID BIGINT, IN bankingID BIGINT)
UPDATE Banking b SET b.Completed = FALSE, b.PreparedByAuthorised = FALSE, b.VerifiedByAuthorised = FALSE, b.BankedByAuthorised = FALSE, b.WitnessedByAuthorised = FALSE, b.LastModified = NOW()
WHERE b.BankingID = bankingID AND b.EntityID = entityID;
