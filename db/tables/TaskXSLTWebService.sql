CREATE TABLE TaskXSLTWebService (
  TaskXSLTWebServiceID INT AUTO_INCREMENT PRIMARY KEY,
  WebServiceType VARCHAR(100) NOT NULL,
  EndpointAddress VARCHAR(500),
  ClientCertificate VARCHAR(500),
  PartnerId VARCHAR(100),
  Password VARCHAR(100)
);
