CREATE PROCEDURE UpdateHighWatermark(IN entityId BIGINT, IN xsltManagerId BIGINT, IN highWatermark BIGINT)
INSERT INTO XSLTManagerHighWatermark (EntityID, XSLTManagerID, HighWatermark) VALUES (entityId, xsltManagerId, highWatermark)
ON DUPLICATE KEY UPDATE HighWatermark = highWatermark;
