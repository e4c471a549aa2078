CREATE PROCEDURE qryMMSControlInfo_Delete(IN controlInfoID BIGINT)
DELETE FROM ControlInfo WHERE ControlInfo.ControlInfoID = controlInfoID;
