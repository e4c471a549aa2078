CREATE PROCEDURE qryMMSEntityAccSystemDiscountTypeMappings_ListByExportEntityIDAndAccSystemID(IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT m.* FROM EntityAccSystemDiscountTypeMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID ORDER BY m.DiscountTypeID;
