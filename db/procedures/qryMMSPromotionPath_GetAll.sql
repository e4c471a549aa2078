DROP PROCEDURE IF EXISTS qryMMSPromotionPath_GetAll;
CREATE PROCEDURE qryMMSPromotionPath_GetAll()
SELECT p.* FROM PromotionPath p ORDER BY p.PromotionPathName;
