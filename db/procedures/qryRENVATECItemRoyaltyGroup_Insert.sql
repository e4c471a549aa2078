CREATE PROCEDURE qryRENVATECItemRoyaltyGroup_Insert(IN itemRoyaltyGroup VARCHAR(100))
INSERT INTO ItemRoyaltyGroup (ItemRoyaltyGroup) VALUES (itemRoyaltyGroup);
