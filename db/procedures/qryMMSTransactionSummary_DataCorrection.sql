CREATE PROCEDURE qryMMSTransactionSummary_DataCorrection(IN EntityID BIGINT)
-- the store's net sales put right where they disagree with gross sales less tax
UPDATE TransactionSummary s SET s.NetSales = s.GrossSales - s.Tax WHERE s.EntityID = EntityID AND (s.NetSales IS NULL AND s.GrossSales IS NOT NULL AND s.Tax IS NOT NULL OR s.NetSales <> s.GrossSales - s.Tax);
