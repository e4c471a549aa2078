CREATE PROCEDURE qryRENVATECFulfillmentCentre_GetByFulfillmentCentreID(IN fulfillmentCentreID INT)
SELECT c.* FROM FulfillmentCentre c WHERE c.FulfillmentCentreID = fulfillmentCentreID;
