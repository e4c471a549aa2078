CREATE PROCEDURE qryMMSVendorTemplate_ListAll()
SELECT t.* FROM VendorTemplate t ORDER BY t.VendorTemplate, t.VendorTemplateID;
