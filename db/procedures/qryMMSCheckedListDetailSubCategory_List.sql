CREATE PROCEDURE qryMMSCheckedListDetailSubCategory_List()
SELECT s.CheckedListDetailSubCategoryID, s.CheckedListDetailCategoryID, s.SubCategory FROM CheckedListDetailSubCategory s ORDER BY s.SubCategory;
