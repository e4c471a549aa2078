CREATE PROCEDURE EntityAccSystemAccCode_Delete(IN id BIGINT)
DELETE c FROM EntityAccSystemAccCode c WHERE c.EntityAccSystemAccCodeID = id;
