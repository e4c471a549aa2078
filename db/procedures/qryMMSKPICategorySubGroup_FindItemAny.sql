CREATE PROCEDURE qryMMSKPICategorySubGroup_FindItemAny(IN newItem VARCHAR(100))
SELECT k.* FROM KPICategorySubGroup k WHERE k.KPICategorySubGroup = newItem;
