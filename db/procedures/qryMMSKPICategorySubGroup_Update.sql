CREATE PROCEDURE qryMMSKPICategorySubGroup_Update(IN id BIGINT, IN newcategorySubGroup VARCHAR(100), IN sortOrder INT)
UPDATE KPICategorySubGroup k SET k.KPICategorySubGroup = newcategorySubGroup, k.SortOrder = sortOrder WHERE k.KPICategorySubGroupID = id;
