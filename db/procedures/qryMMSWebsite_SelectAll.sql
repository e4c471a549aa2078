CREATE PROCEDURE qryMMSWebsite_SelectAll()
SELECT w.WebsiteID, w.Name, w.Url FROM Website w ORDER BY w.WebsiteID;
