CREATE PROCEDURE GetMonthlyTracking10Visits(IN startDate DATETIME, IN endDate DATETIME, IN newOwnershipList TEXT, IN value4 INT)
-- the ten-visit scheme (value4) tracked as GetMonthlyTracking tracks a scheme; its callers add the members yet to be rewarded
CALL GetMonthlyTracking(startDate, endDate, newOwnershipList, value4);
