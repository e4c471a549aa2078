CREATE PROCEDURE HO_StockVarianceForSelectedEntities(IN fiscalYear VARCHAR(10), IN periodNo INT, IN entities TEXT)
CALL HO_StockVariance(fiscalYear, periodNo, NULL, entities, FALSE);
