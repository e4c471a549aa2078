-- a budget day for every day of the fiscal year's periods that the store lacks, of the type (Cost or Sales)
CREATE PROCEDURE qryMMSTransactionBudgetDetail_Insert(IN entityID BIGINT, IN entityTypeID BIGINT, IN ownerEntityID BIGINT, IN fiscalYear VARCHAR(10), IN budgetType VARCHAR(20))
  INSERT IGNORE INTO TransactionBudgetDetail (EntityID, EntityTypeID, OwnerEntityID, FiscalYear, StartDate, EndDate, PeriodNo, BudgetDate, BudgetType)
  WITH RECURSIVE days AS (
    SELECT p.PeriodNo, p.iPeriodBegin_dt AS StartDate, p.iPeriodEnd_dt AS EndDate, DATE(p.iPeriodBegin_dt) AS BudgetDate FROM PeriodDetail p WHERE p.sFiscalyear = fiscalYear
    UNION ALL
    SELECT d.PeriodNo, d.StartDate, d.EndDate, d.BudgetDate + INTERVAL 1 DAY FROM days d WHERE d.BudgetDate + INTERVAL 1 DAY <= d.EndDate)
  SELECT entityID, entityTypeID, ownerEntityID, fiscalYear, d.StartDate, d.EndDate, d.PeriodNo, d.BudgetDate, IF(budgetType = 'Cost', 1, 0) FROM days d;
