CREATE PROCEDURE PettyCashReimburseSubject_GetAllPettyCashReimburseSubjects()
SELECT s.Id, s.Name FROM PettyCashReimburseSubject s ORDER BY s.Name;
