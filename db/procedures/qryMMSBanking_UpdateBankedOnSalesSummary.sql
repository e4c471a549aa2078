-- the amount is added to what the store's sales summary of the day shows as banked
CREATE PROCEDURE qryMMSBanking_UpdateBankedOnSalesSummary(IN entityID BIGINT, IN dateValue DATETIME, IN amount DECIMAL(19,4))
  INSERT INTO SalesSummary (EntityID, TransactionDate, Banked) VALUES (entityID, DATE(dateValue), amount) ON DUPLICATE KEY UPDATE Banked = Banked + VALUES(Banked);
