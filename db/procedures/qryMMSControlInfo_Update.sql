CREATE PROCEDURE qryMMSControlInfo_Update(IN controlInfoID BIGINT, IN sortOrder INT, IN inCashUp BOOLEAN)
UPDATE ControlInfo c SET c.SortOrder = sortOrder, c.InCashUp = inCashUp WHERE c.ControlInfoID = controlInfoID;
