CREATE PROCEDURE qryMMSPeriodCloseMxModules_List()
SELECT p.EntityID, p.MxModuleID, p.CurrentOpenDay, p.Status FROM PeriodCloseMXModule p ORDER BY p.EntityID, p.MxModuleID, p.CurrentOpenDay;
