CREATE PROCEDURE qryRENVATECLibraryGroup_CheckOrderable(IN libraryGroupID INT)
SELECT g.LibraryGroupID, g.ShoppingCart FROM LibraryGroup g WHERE g.LibraryGroupID = libraryGroupID AND g.ShoppingCart = 1;
