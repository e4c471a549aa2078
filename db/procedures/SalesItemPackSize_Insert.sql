CREATE PROCEDURE SalesItemPackSize_Insert(IN salesItemPackSize VARCHAR(50), IN description VARCHAR(100))
INSERT INTO SalesItemPackSize (SalesItemPackSize, Description) VALUES (salesItemPackSize, description);
