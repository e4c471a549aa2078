-- the store's gross profit on its item sales of the dates (cost: the store's item cost, else the standard one); with convert, at its currency's reporting rate
CREATE PROCEDURE qryMMSGP_ByStartDateEndDateCurrency(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN `convert` INT)
SELECT g.EntityID, g.Sales * g.Rate AS Sales, g.Cost * g.Rate AS Cost, (g.Sales - g.Cost) * g.Rate AS GP, ROUND(100 * (g.Sales - g.Cost) / NULLIF(g.Sales, 0), 2) AS GPPercent
FROM (SELECT e.EntityID, IF(`convert` <> 0, IFNULL(c.ReportingRate, 1), 1) AS Rate, IFNULL(SUM(t.Sales_Excl_GST), 0) AS Sales,
        IFNULL(SUM(t.Quantity * IFNULL(NULLIF(es.SalesUnitCost, 0), si.SalesUnitCost)), 0) AS Cost
      FROM Entity e LEFT JOIN Currency c ON c.CurrencyID = e.CurrencyID
      LEFT JOIN TransactionSalesItem t ON t.EntityID = e.EntityID AND t.BusinessDay BETWEEN startDate AND endDate
      LEFT JOIN SalesItem si ON si.SalesItemID = t.SalesItemID LEFT JOIN EntitySalesItem es ON es.EntityID = t.EntityID AND es.SalesItemID = t.SalesItemID
      WHERE e.EntityID = entityID GROUP BY e.EntityID, c.ReportingRate) g;
