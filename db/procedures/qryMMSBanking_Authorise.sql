CREATE PROCEDURE qryMMSBanking_Authorise(IN bedEnvelopeNumber VARCHAR(50), IN preparedByName VARCHAR(100), IN preparedByAuthorised BOOLEAN, IN verifiedByName VARCHAR(100),
  IN verifiedByAuthorised BOOLEAN, IN bankedByName VARCHAR(100), IN bankedByAuthorised BOOLEAN, IN witnessedByName VARCHAR(100), IN witnessedByAuthorised BOOLEAN, IN completed BOOLEAN, IN bankingID BIGINT)
UPDATE Banking b SET b.BEDEnvelopeNumber = bedEnvelopeNumber, b.PreparedByName = preparedByName, b.PreparedByAuthorised = preparedByAuthorised, b.VerifiedByName = verifiedByName,
  b.VerifiedByAuthorised = verifiedByAuthorised, b.BankedByName = bankedByName, b.BankedByAuthorised = bankedByAuthorised, b.WitnessedByName = witnessedByName,
  b.WitnessedByAuthorised = witnessedByAuthorised, b.Completed = completed, b.LastModified = NOW()
WHERE b.BankingID = bankingID;
