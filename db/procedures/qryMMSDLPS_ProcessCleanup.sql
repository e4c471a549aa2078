-- Drops the store's production levels of the days before the business day, which earlier runs left.
CREATE PROCEDURE qryMMSDLPS_ProcessCleanup(IN entityId BIGINT, IN businessDate DATETIME)
DELETE p FROM DLPSProduction p WHERE p.EntityID = entityId AND p.BusinessDate < DATE(businessDate);
