CREATE PROCEDURE qryMMSForms_ListAll()
SELECT f.FormID, f.Name, f.Version, f.Contents, f.ZoomFactor FROM Form f ORDER BY f.Name;
