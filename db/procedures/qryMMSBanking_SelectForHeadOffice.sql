CREATE PROCEDURE qryMMSBanking_SelectForHeadOffice(IN entityID BIGINT, IN bankingTypeID INT, IN createDate DATETIME)
SELECT b.* FROM Banking b WHERE b.EntityID = entityID AND b.BankingTypeID = bankingTypeID AND DATE(b.CreateDate) = DATE(createDate) ORDER BY b.BankingID;
