CREATE PROCEDURE qryMMSKPICategory_Update(IN id BIGINT, IN newcategory VARCHAR(100), IN sortOrder INT, IN subGroupID BIGINT)
UPDATE KPICategory k SET k.KPICategory = newcategory, k.SortOrder = sortOrder, k.KPICategorySubGroupID = subGroupID WHERE k.KPICategoryID = id;
