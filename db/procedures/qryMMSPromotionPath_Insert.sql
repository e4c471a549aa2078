DROP PROCEDURE IF EXISTS qryMMSPromotionPath_Insert;
CREATE PROCEDURE qryMMSPromotionPath_Insert(IN promotionPathName VARCHAR(100), IN promotionPathID BIGINT)
INSERT INTO PromotionPath (PromotionPathID, PromotionPathName) VALUES (NULLIF(promotionPathID, 0), promotionPathName);
