CREATE PROCEDURE qryMMSForm_Update(IN formID INT, IN name VARCHAR(200), IN version INT, IN contents LONGTEXT, IN zoomFactor DECIMAL(9,2))
UPDATE Form f SET f.Name = name, f.Version = version, f.Contents = contents, f.ZoomFactor = zoomFactor WHERE f.FormID = formID;
