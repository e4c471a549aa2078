CREATE PROCEDURE SalesItemPackSize_Update(IN salesItemPackSizeID BIGINT, IN salesItemPackSize VARCHAR(50), IN description VARCHAR(100))
UPDATE SalesItemPackSize SET SalesItemPackSize.SalesItemPackSize = salesItemPackSize, SalesItemPackSize.Description = description
WHERE SalesItemPackSize.SalesItemPackSizeID = salesItemPackSizeID;
