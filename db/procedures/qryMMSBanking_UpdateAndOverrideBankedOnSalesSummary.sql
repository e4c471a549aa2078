-- the store's sales summary of the day shows the amount as banked, in place of what it showed
CREATE PROCEDURE qryMMSBanking_UpdateAndOverrideBankedOnSalesSummary(IN entityID BIGINT, IN dateValue DATETIME, IN amount DECIMAL(19,4))
  INSERT INTO SalesSummary (EntityID, TransactionDate, Banked) VALUES (entityID, DATE(dateValue), amount) ON DUPLICATE KEY UPDATE Banked = VALUES(Banked);
