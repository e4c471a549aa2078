CREATE PROCEDURE qryMMSCountReason_ListAll()
SELECT r.CountReasonID, r.CountReason FROM CountReason r ORDER BY r.CountReason;
