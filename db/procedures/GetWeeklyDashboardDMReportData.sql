CREATE PROCEDURE GetWeeklyDashboardDMReportData(IN idList TEXT, IN fiscalYear VARCHAR(10), IN periodNo INT)
-- the district manager's stores (ids separated by commas): their sales of the period as HO_Sales gives them, every store
CALL HO_Sales(fiscalYear, periodNo, CONCAT('&[', REPLACE(idList, ',', '],&['), ']'), NULL, TRUE);
