-- first the store's bankings of the range (week); then its banking close of the selected day, with what the range and the fiscal period banked
DELIMITER //
CREATE PROCEDURE qryMMSBanking_CloseDetailSelect(IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT, IN selectedDate DATETIME, IN periodNo INT, IN fiscalYear VARCHAR(10))
BEGIN
  SELECT b.BankingID, b.TransactionDate, b.ActualBankedTotal FROM Banking b WHERE b.EntityID = entityID AND b.TransactionDate BETWEEN startDate AND endDate ORDER BY b.TransactionDate;
  SELECT c.*,
    (SELECT IFNULL(SUM(b.ActualBankedTotal), 0) FROM Banking b WHERE b.EntityID = entityID AND b.TransactionDate BETWEEN startDate AND endDate) AS RangeBankedTotal,
    (SELECT IFNULL(SUM(b.ActualBankedTotal), 0) FROM Banking b WHERE b.EntityID = entityID AND b.FiscalYear = fiscalYear AND b.PeriodNo = periodNo) AS PeriodBankedTotal
  FROM BankingClose c WHERE c.EntityID = entityID AND c.BankingDate = DATE(selectedDate);
END//
DELIMITER ;
