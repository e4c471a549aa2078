CREATE PROCEDURE qryRENVATECLibraryGroup_GetByLibraryGroupID(IN id BIGINT)
SELECT g.LibraryGroupID, g.LibraryGroup, g.Parent, g.LibraryLevel, g.SortOrder, g.LanguageID, g.ShoppingCart FROM LibraryGroup g WHERE g.LibraryGroupID = id;
