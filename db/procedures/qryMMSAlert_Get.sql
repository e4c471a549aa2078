CREATE PROCEDURE qryMMSAlert_Get(IN alertID INT)
SELECT a.AlertID, a.CreatedByUser, a.DateCreated, a.Subject, a.Description, a.SentTo, a.StartDate, a.EndDate, a.Frequency, a.AutoOpen, a.Type, a.EntityId FROM Alert a WHERE a.AlertID = alertID;
