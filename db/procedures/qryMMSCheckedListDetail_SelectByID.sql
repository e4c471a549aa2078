CREATE PROCEDURE qryMMSCheckedListDetail_SelectByID(IN checkedListDetailID INT)
SELECT d.* FROM CheckedListDetail d WHERE d.CheckedListDetailID = checkedListDetailID;
