CREATE PROCEDURE qryMMSControlInfo_GetByID(IN controlInfoID BIGINT)
SELECT c.ControlInfoID, c.Description, c.ControlInfoSystemCode, c.Undefined FROM ControlInfo c WHERE c.ControlInfoID = controlInfoID;
