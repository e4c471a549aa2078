CREATE PROCEDURE qryRENVATECBankingFloatCount_Insert(IN entityID BIGINT, IN floatDate DATETIME, IN `timeStamp` VARCHAR(30), IN `float` DECIMAL(19,4), IN total DECIMAL(19,4), IN variance DECIMAL(19,4),
  IN floatCountRefID BIGINT, IN topSafe DECIMAL(19,4), IN topSafeCountRefID BIGINT, IN bottomSafe DECIMAL(19,4), IN bottomSafeCountRefID BIGINT, IN skims DECIMAL(19,4), IN finalDrop DECIMAL(19,4),
  IN comments VARCHAR(500), IN pettyCash DECIMAL(19,4), IN pettyCashAuthorisedBy VARCHAR(100), IN authorisedBy1 VARCHAR(100), IN authorisedBy2 VARCHAR(100), IN authorised BOOLEAN, IN bankingTypeID INT, IN floatCountID BIGINT)
INSERT INTO BankingFloatCount (EntityID, FloatDate, `TimeStamp`, `Float`, Total, Variance, FloatCountRefID, TopSafe, TopSafeCountRefID, BottomSafe, BottomSafeCountRefID, Skims, FinalDrop,
  Comments, PettyCash, PettyCashAuthorisedBy, AuthorisedBy1, AuthorisedBy2, Authorised, BankingTypeID)
VALUES (entityID, floatDate, `timeStamp`, `float`, total, variance, floatCountRefID, topSafe, topSafeCountRefID, bottomSafe, bottomSafeCountRefID, skims, finalDrop,
  comments, pettyCash, pettyCashAuthorisedBy, authorisedBy1, authorisedBy2, IFNULL(authorised, FALSE), bankingTypeID);
