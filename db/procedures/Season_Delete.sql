CREATE PROCEDURE Season_Delete(IN SeasonID INT)
DELETE s FROM Season s WHERE s.SeasonID = SeasonID;
