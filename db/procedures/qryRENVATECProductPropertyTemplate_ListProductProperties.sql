CREATE PROCEDURE qryRENVATECProductPropertyTemplate_ListProductProperties(IN productPropertyTemplateId INT)
SELECT p.ProductPropertyID, p.ProductPropertyTemplateID, p.Name, p.SortOrder FROM ProductProperty p WHERE p.ProductPropertyTemplateID = productPropertyTemplateId ORDER BY p.SortOrder, p.Name;
