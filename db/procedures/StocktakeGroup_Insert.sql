DELIMITER //
CREATE PROCEDURE StocktakeGroup_Insert()
BEGIN
  -- A new, unnamed group at the end of the sort order, handed back for its name to be set.
  INSERT INTO StocktakeGroup (StocktakeGroup, SortOrder) SELECT '', COALESCE(MAX(g.SortOrder), 0) + 1 FROM StocktakeGroup g;
  SELECT g.* FROM StocktakeGroup g WHERE g.StocktakeGroupID = LAST_INSERT_ID();
END//
DELIMITER ;
