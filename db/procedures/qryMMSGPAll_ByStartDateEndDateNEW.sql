-- every store's gross profit on its item sales of the dates, together; with convert, each at its currency's reporting rate
CREATE PROCEDURE qryMMSGPAll_ByStartDateEndDateNEW(IN startDate DATETIME, IN endDate DATETIME, IN `convert` INT)
SELECT SUM(g.Sales) AS Sales, SUM(g.Cost) AS Cost, SUM(g.Sales - g.Cost) AS GP, ROUND(100 * SUM(g.Sales - g.Cost) / NULLIF(SUM(g.Sales), 0), 2) AS GPPercent
FROM (SELECT t.Sales_Excl_GST * IF(`convert` <> 0, IFNULL(c.ReportingRate, 1), 1) AS Sales,
        t.Quantity * IFNULL(NULLIF(es.SalesUnitCost, 0), si.SalesUnitCost) * IF(`convert` <> 0, IFNULL(c.ReportingRate, 1), 1) AS Cost
      FROM TransactionSalesItem t LEFT JOIN Entity e ON e.EntityID = t.EntityID LEFT JOIN Currency c ON c.CurrencyID = e.CurrencyID
      LEFT JOIN SalesItem si ON si.SalesItemID = t.SalesItemID LEFT JOIN EntitySalesItem es ON es.EntityID = t.EntityID AND es.SalesItemID = t.SalesItemID
      WHERE t.BusinessDay BETWEEN startDate AND endDate) g;
