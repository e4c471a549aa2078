CREATE PROCEDURE qryMMSForm_Get(IN formID INT)
SELECT f.FormID, f.Name, f.Version, f.Contents, f.ZoomFactor FROM Form f WHERE f.FormID = formID;
