CREATE PROCEDURE Item_ListAllWithNotSet()
-- The items, after a "Not Set" entry (id 0) for none.
SELECT 0 AS ItemID, '' AS ItemCode, 'Not Set' AS Description, 0 AS Seq
UNION ALL
SELECT i.ItemID, i.ItemCode, i.Description, 1 FROM Item i
ORDER BY Seq, Description;
