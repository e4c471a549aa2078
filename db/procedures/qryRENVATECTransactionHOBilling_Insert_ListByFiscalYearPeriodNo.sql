DELIMITER //
CREATE PROCEDURE qryRENVATECTransactionHOBilling_Insert_ListByFiscalYearPeriodNo(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectValue INT)
BEGIN
  -- selectValue 0 first bills the period's fee totals when it has no billing lines yet; any other value only lists
  IF selectValue = 0 AND NOT EXISTS (SELECT 1 FROM TransactionHOBilling b WHERE b.FiscalYear = fiscalYear AND b.PeriodNo = periodNo) THEN
    INSERT INTO TransactionHOBilling (EntityID, FiscalYear, PeriodNo, StartDate, EndDate, FeeTotal)
    SELECT t.EntityID, fiscalYear, periodNo, p.iPeriodBegin_dt, p.iPeriodEnd_dt, SUM(t.FeeTotal) FROM PeriodDetail p
    JOIN TransactionFeeTotal t ON t.FiscalYear = fiscalYear AND t.TransactionDate BETWEEN p.iPeriodBegin_dt AND p.iPeriodEnd_dt
    WHERE p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo GROUP BY t.EntityID, p.iPeriodBegin_dt, p.iPeriodEnd_dt;
  END IF;
  SELECT b.* FROM TransactionHOBilling b WHERE b.FiscalYear = fiscalYear AND b.PeriodNo = periodNo ORDER BY b.EntityID, b.TransactionHOBillingID;
END//
DELIMITER ;
