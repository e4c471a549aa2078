CREATE TABLE IF NOT EXISTS FulfillmentCentre (
  FulfillmentCentreID INT PRIMARY KEY,
  EntityID BIGINT NOT NULL,
  VendorID BIGINT NOT NULL,
  DefaultPickLeadTime INT NOT NULL DEFAULT 0,
  DefaultPackLeadTime INT NOT NULL DEFAULT 0,
  DefaultDispatchLeadTime INT NOT NULL DEFAULT 0,
  OverrideAvailabilityCheckForProductionOrders BOOLEAN NOT NULL DEFAULT 0
);
