CREATE PROCEDURE qryMMSSortOrder_GetByVendorEntity(IN vendorID BIGINT, IN entityID BIGINT)
SELECT s.SortColumn, s.SortDirection FROM SortOrder s WHERE s.VendorID = vendorID AND s.EntityID = entityID;
