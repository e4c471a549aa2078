CREATE PROCEDURE GetMonthlyBenefitsScheme10Visits(IN fiscalYear VARCHAR(10), IN periodNo INT)
-- for each loyalty scheme, its members who came on ten or more days of the fiscal month (the periods of PeriodDetail's MonthPeriodNo)
SELECT x.LoyaltySchemeID, s.Name, COUNT(*) AS TenVisitCustomers
FROM (SELECT c.LoyaltySchemeID, c.CustomerInformationID FROM LoyaltySchemeCustomer c JOIN TransactionSalesItem t ON t.CustomerInformationId = c.CustomerInformationID
    JOIN (SELECT MIN(p.iPeriodBegin_dt) AS BeginDate, MAX(p.iPeriodEnd_dt) AS EndDate FROM PeriodDetail p WHERE p.sFiscalyear = fiscalYear AND p.MonthPeriodNo = periodNo) m
      ON t.TransactionTime >= m.BeginDate AND t.TransactionTime < DATE(m.EndDate) + INTERVAL 1 DAY
    GROUP BY c.LoyaltySchemeID, c.CustomerInformationID HAVING COUNT(DISTINCT DATE(t.TransactionTime)) >= 10) x
  LEFT JOIN LoyaltyScheme s ON s.SchemeId = x.LoyaltySchemeID
GROUP BY x.LoyaltySchemeID, s.Name ORDER BY s.Name;
