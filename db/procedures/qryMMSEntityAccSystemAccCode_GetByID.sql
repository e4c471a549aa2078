CREATE PROCEDURE qryMMSEntityAccSystemAccCode_GetByID(IN id BIGINT)
SELECT c.* FROM EntityAccSystemAccCode c WHERE c.EntityAccSystemAccCodeID = id;
