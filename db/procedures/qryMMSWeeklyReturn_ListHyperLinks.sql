CREATE PROCEDURE qryMMSWeeklyReturn_ListHyperLinks()
-- the caller reads column 0 as the key and column 1 as the link
SELECT h.Title, h.Url FROM WeeklyReturnHyperLink h ORDER BY h.WeeklyReturnHyperLinkID;
