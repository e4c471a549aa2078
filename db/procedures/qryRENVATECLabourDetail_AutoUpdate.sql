DROP PROCEDURE IF EXISTS qryRENVATECLabourDetail_AutoUpdate;
DELIMITER //
CREATE PROCEDURE qryRENVATECLabourDetail_AutoUpdate(IN attendShiftID BIGINT)
BEGIN
  -- the shift's labour detail rebuilt from its paid time less deducted breaks, costed at its pay rate
  DELETE FROM LabourDetail WHERE LabourDetail.AttendShiftID = attendShiftID;
  INSERT INTO LabourDetail (AttendShiftID, EntityID, EmployeeID, JobID, TradingDay, Hours, Cost)
  SELECT x.AttendShiftID, x.EntityID, x.EmployeeID, x.JobID, x.TradingDay, x.Hours, x.Hours * x.PayRate
  FROM (SELECT s.AttendShiftID, s.EntityID, s.EmployeeID, s.JobID, IFNULL(s.LabourDay, DATE(s.PayStartTime)) AS TradingDay, s.PayRate,
          (TIMESTAMPDIFF(SECOND, s.PayStartTime, s.PayEndTime) - IFNULL((SELECT SUM(TIMESTAMPDIFF(SECOND, b.BreakPayStartTime, b.BreakPayEndTime)) FROM AttendShiftBreak b
             WHERE b.AttendShiftID = s.AttendShiftID AND b.Active = 1 AND b.Deduct = 1), 0)) / 3600.0 AS Hours
        FROM AttendShift s WHERE s.AttendShiftID = attendShiftID AND s.Active = 1 AND s.PayStartTime IS NOT NULL AND s.PayEndTime IS NOT NULL) x;
END//
DELIMITER ;
