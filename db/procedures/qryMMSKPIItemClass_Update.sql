CREATE PROCEDURE qryMMSKPIItemClass_Update(IN id BIGINT, IN newItem VARCHAR(100), IN sortOrder INT)
UPDATE KPIItemClass k SET k.KPIItemClass = newItem, k.SortOrder = sortOrder WHERE k.KPIItemClassID = id;
