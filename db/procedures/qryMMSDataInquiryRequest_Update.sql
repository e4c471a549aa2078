DROP PROCEDURE IF EXISTS qryMMSDataInquiryRequest_Update;
CREATE PROCEDURE qryMMSDataInquiryRequest_Update(IN requestNumber BIGINT, IN requestStatus INT, IN dataXml LONGTEXT)
UPDATE DataInquiryRequest r SET r.RequestStatus = requestStatus, r.DataXml = dataXml WHERE r.RequestNumber = requestNumber;
