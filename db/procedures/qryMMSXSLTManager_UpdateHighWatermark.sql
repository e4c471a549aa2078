CREATE PROCEDURE qryMMSXSLTManager_UpdateHighWatermark(IN xsltManagerId BIGINT, IN highWatermark BIGINT)
UPDATE XSLTManager m SET m.HighWatermark = highWatermark WHERE m.XSLTManagerID = xsltManagerId;
