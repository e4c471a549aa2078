CREATE PROCEDURE qryMMSItem_ListByFilter(IN groupID BIGINT, IN brandID BIGINT, IN plStatus SMALLINT, IN searchText VARCHAR(255))
-- Items of a group and brand (0: any); price-list status 1: priced, 2: not priced, 0: any; code or description containing the text
SELECT i.*, i.ItemGroupID AS GroupID, i.ItemSubGroupID AS SubGroupID FROM Item i
WHERE (groupID = 0 OR i.ItemGroupID = groupID) AND (brandID = 0 OR i.BrandID = brandID)
  AND (plStatus = 0 OR (plStatus = 1 AND IFNULL(i.SalesUnitPrice, 0) > 0) OR (plStatus = 2 AND IFNULL(i.SalesUnitPrice, 0) = 0))
  AND (IFNULL(searchText, '') = '' OR i.ItemCode LIKE CONCAT('%', searchText, '%') OR i.Description LIKE CONCAT('%', searchText, '%'))
ORDER BY i.Description, i.ItemID;
