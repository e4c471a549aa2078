CREATE PROCEDURE qryMMSItemFormStructuredData_Get(IN itemID BIGINT, IN extraKey VARCHAR(100))
SELECT d.ItemID, d.ExtraKey, d.Contents FROM ItemFormStructuredData d WHERE d.ItemID = itemID AND d.ExtraKey = extraKey;
