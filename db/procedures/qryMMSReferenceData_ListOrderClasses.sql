CREATE PROCEDURE qryMMSReferenceData_ListOrderClasses()
SELECT o.OrderClassID AS Value, o.OrderClass AS Name FROM OrderClass o ORDER BY o.OrderClass;
