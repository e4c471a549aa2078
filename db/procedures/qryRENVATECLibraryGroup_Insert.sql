CREATE PROCEDURE qryRENVATECLibraryGroup_Insert(IN libraryGroup VARCHAR(200), IN parent BIGINT, IN libraryLevel INT, IN sortOrder INT, IN languageID BIGINT, IN shoppingCart BOOLEAN)
INSERT INTO LibraryGroup (LibraryGroup, Parent, LibraryLevel, SortOrder, LanguageID, ShoppingCart) VALUES (libraryGroup, parent, libraryLevel, sortOrder, languageID, shoppingCart);
