CREATE PROCEDURE qryMMSTaxDetailType_GetByCode(IN code VARCHAR(50))
SELECT t.* FROM TaxDetailType t WHERE t.Code = code;
