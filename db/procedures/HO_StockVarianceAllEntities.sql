CREATE PROCEDURE HO_StockVarianceAllEntities(IN fiscalYear VARCHAR(10), IN periodNo INT)
CALL HO_StockVariance(fiscalYear, periodNo, NULL, NULL, TRUE);
