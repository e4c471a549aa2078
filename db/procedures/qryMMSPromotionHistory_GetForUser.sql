DROP PROCEDURE IF EXISTS qryMMSPromotionHistory_GetForUser;
CREATE PROCEDURE qryMMSPromotionHistory_GetForUser(IN userID BIGINT)
-- the promotions of the user's employee, latest first
SELECT h.* FROM PromotionHistory h JOIN Users u ON u.EmployeeID = h.SystemEmployeeID WHERE u.UserID = userID ORDER BY h.EffectiveDate DESC, h.PromotionHistoryID DESC;
