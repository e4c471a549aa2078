CREATE PROCEDURE qryRENVATECProductPropertyTemplate_ListAll()
SELECT t.ProductPropertyTemplateID, t.Name FROM ProductPropertyTemplate t ORDER BY t.Name;
