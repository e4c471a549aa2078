CREATE PROCEDURE qryRENVATECItemRoyaltyGroup_ListALL()
SELECT r.* FROM ItemRoyaltyGroup r ORDER BY r.ItemRoyaltyGroup;
