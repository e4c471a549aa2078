CREATE PROCEDURE ItemRoyaltyGroup_FindItemAny(IN `group` VARCHAR(100))
SELECT r.* FROM ItemRoyaltyGroup r WHERE r.ItemRoyaltyGroup = `group`;
