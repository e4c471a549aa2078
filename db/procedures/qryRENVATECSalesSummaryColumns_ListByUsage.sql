CREATE PROCEDURE qryRENVATECSalesSummaryColumns_ListByUsage(IN entityId INT, IN `usage` VARCHAR(50))
SELECT c.* FROM SalesSummaryColumns c WHERE c.EntityID = entityId AND c.`Usage` = `usage` ORDER BY c.Position, c.SalesSummaryColumnsID;
