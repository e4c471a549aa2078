CREATE PROCEDURE qryMMSWebsite_ListAll()
SELECT w.WebsiteID, w.Name, w.Url FROM Website w ORDER BY w.Name;
