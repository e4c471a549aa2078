DROP PROCEDURE IF EXISTS ValidationDetailType_GetByID;
CREATE PROCEDURE ValidationDetailType_GetByID(IN validationDetailTypeID BIGINT)
SELECT t.* FROM ValidationDetailType t WHERE t.ValidationDetailTypeID = validationDetailTypeID;
