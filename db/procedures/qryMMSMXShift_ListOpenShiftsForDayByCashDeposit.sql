CREATE PROCEDURE qryMMSMXShift_ListOpenShiftsForDayByCashDeposit(IN entityID BIGINT, IN openDate DATETIME, IN closeDate DATETIME, IN cashier INT)
SELECT s.* FROM MXShift s WHERE s.EntityID = entityID AND s.ShiftType = cashier AND s.ShiftOpen >= openDate AND s.ShiftOpen < closeDate
  AND NOT EXISTS (SELECT 1 FROM TransactionCashDeposit d WHERE d.MXShiftID = s.MXShiftID) ORDER BY s.ShiftOpen;
