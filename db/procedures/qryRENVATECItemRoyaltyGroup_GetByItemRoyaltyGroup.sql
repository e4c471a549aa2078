CREATE PROCEDURE qryRENVATECItemRoyaltyGroup_GetByItemRoyaltyGroup(IN itemRoyaltyGroup VARCHAR(100))
SELECT r.* FROM ItemRoyaltyGroup r WHERE r.ItemRoyaltyGroup = itemRoyaltyGroup ORDER BY r.ItemRoyaltyGroupID;
