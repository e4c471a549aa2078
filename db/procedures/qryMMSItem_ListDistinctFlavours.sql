CREATE PROCEDURE qryMMSItem_ListDistinctFlavours()
SELECT DISTINCT i.Flavour_Model FROM Item i WHERE COALESCE(i.Flavour_Model, '') <> '' ORDER BY i.Flavour_Model;
