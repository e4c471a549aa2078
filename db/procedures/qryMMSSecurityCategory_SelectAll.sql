CREATE PROCEDURE qryMMSSecurityCategory_SelectAll()
SELECT c.SecurityCategoryID, c.SecurityCategory FROM SecurityCategory c ORDER BY c.SortOrder, c.SecurityCategory;
