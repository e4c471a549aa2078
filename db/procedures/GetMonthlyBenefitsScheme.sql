CREATE PROCEDURE GetMonthlyBenefitsScheme(IN fiscalYear VARCHAR(10), IN periodNo INT)
-- the vouchers each loyalty scheme issued in the fiscal month (the periods of PeriodDetail's MonthPeriodNo), how many and their value
SELECT s.SchemeId AS LoyaltySchemeID, s.Name, COUNT(*) AS Vouchers, SUM(v.VoucherValue) AS VoucherValue
FROM LoyaltyScheme s JOIN LoyaltyVoucher v ON v.LoyaltySchemeID = s.SchemeId
  JOIN (SELECT MIN(p.iPeriodBegin_dt) AS BeginDate, MAX(p.iPeriodEnd_dt) AS EndDate FROM PeriodDetail p WHERE p.sFiscalyear = fiscalYear AND p.MonthPeriodNo = periodNo) m
    ON v.DateIssued >= m.BeginDate AND v.DateIssued < DATE(m.EndDate) + INTERVAL 1 DAY
GROUP BY s.SchemeId, s.Name ORDER BY s.Name;
