CREATE PROCEDURE qryMMSItemBOM_ListBOM_Production(IN bOMID BIGINT, IN entityID BIGINT, IN serviceTypeID INT)
-- A production BOM's lines are consumed when it is made: the same lines that the store uses when it is sold.
CALL qryMMSItemBOM_ListBOM_Sale(bOMID, entityID, serviceTypeID);
