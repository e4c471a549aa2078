CREATE PROCEDURE qryMMSVendor_ListByZoneID(IN zoneID INT)
CALL qryMMSVendor_GetByZoneId(zoneID);
