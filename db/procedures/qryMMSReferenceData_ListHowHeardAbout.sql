CREATE PROCEDURE qryMMSReferenceData_ListHowHeardAbout()
SELECT h.HowHeardAboutID AS Value, h.HowHeardAbout AS Name FROM HowHeardAbout h ORDER BY h.HowHeardAbout;
