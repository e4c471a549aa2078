CREATE PROCEDURE PettyCashReimburseDepartment_GetAllPettyCashReimburseDepartments()
SELECT d.Id, d.Name FROM PettyCashReimburseDepartment d ORDER BY d.Name;
