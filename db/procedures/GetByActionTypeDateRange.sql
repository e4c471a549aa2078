CREATE PROCEDURE GetByActionTypeDateRange(IN actionTypeID INT, IN startDate DATETIME, IN endDate DATETIME)
-- The active action items of the type whose dates (open-ended where not set) overlap the range
SELECT a.* FROM ActionItem a
WHERE a.ActionTypeID = actionTypeID AND a.Status = 0 AND a.IsActive AND IFNULL(a.StartDate, startDate) <= endDate AND IFNULL(a.EndDate, endDate) >= startDate
ORDER BY a.ActionItemID;
