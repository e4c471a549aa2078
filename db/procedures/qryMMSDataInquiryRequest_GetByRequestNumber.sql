DROP PROCEDURE IF EXISTS qryMMSDataInquiryRequest_GetByRequestNumber;
CREATE PROCEDURE qryMMSDataInquiryRequest_GetByRequestNumber(IN requestNumber BIGINT)
SELECT r.* FROM DataInquiryRequest r WHERE r.RequestNumber = requestNumber;
