CREATE PROCEDURE qryRENVATECWorkFlow_DeleteOverride(IN overrideID BIGINT)
DELETE FROM WorkFlowOverride WHERE WorkFlowOverride.OverrideID = overrideID;
