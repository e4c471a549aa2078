CREATE PROCEDURE qryMMSReferenceData_ListNationalities()
SELECT n.NationalityID AS Value, n.Nationality AS Name FROM Nationality n ORDER BY n.Nationality;
