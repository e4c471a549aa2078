CREATE PROCEDURE qryMMSProductCostClassification_Save(IN name VARCHAR(100), IN description VARCHAR(255))
INSERT INTO ProductCostClassification (Name, Description) VALUES (name, description)
ON DUPLICATE KEY UPDATE Description = VALUES(Description);
