CREATE PROCEDURE qryMMSForm_Insert(IN name VARCHAR(200), IN version INT, IN contents LONGTEXT, IN zoomFactor DECIMAL(9,2), IN formID INT)
INSERT INTO Form (FormID, Name, Version, Contents, ZoomFactor) VALUES (NULLIF(formID, 0), name, version, contents, zoomFactor);
