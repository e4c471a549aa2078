CREATE PROCEDURE qryMMSBanking_UpdateEftposOnSalesSummary(IN entityID BIGINT, IN dateValue DATETIME, IN eftpos DECIMAL(19,4))
  INSERT INTO SalesSummary (EntityID, TransactionDate, Eftpos) VALUES (entityID, DATE(dateValue), eftpos) ON DUPLICATE KEY UPDATE Eftpos = VALUES(Eftpos);
