DROP PROCEDURE IF EXISTS qryMMSPromotionPath_Update;
CREATE PROCEDURE qryMMSPromotionPath_Update(IN promotionPathID BIGINT, IN promotionPathName VARCHAR(100))
UPDATE PromotionPath p SET p.PromotionPathName = promotionPathName WHERE p.PromotionPathID = promotionPathID;
