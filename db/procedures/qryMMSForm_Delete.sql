CREATE PROCEDURE qryMMSForm_Delete(IN formID INT)
DELETE f FROM Form f WHERE f.FormID = formID;
