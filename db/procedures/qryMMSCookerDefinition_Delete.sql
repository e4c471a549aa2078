DROP PROCEDURE IF EXISTS qryMMSCookerDefinition_Delete;
CREATE PROCEDURE qryMMSCookerDefinition_Delete(IN cookerDefinitionID BIGINT)
DELETE FROM CookerDefinition WHERE CookerDefinition.CookerDefinitionID = cookerDefinitionID;
