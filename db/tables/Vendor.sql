CREATE TABLE IF NOT EXISTS Vendor (
  VendorID BIGINT AUTO_INCREMENT PRIMARY KEY,
  VendorName VARCHAR(100) NOT NULL,
  VendorNumber VARCHAR(50),
  VendorCode VARCHAR(50),
  TheirCustomerCode VARCHAR(50),
  LocalVendor BOOLEAN NOT NULL DEFAULT 0,
  OnceOff BOOLEAN NOT NULL DEFAULT 0,
  OrderConfirmationProcessStartTime VARCHAR(10),
  OrderConfirmationProcessEndTime VARCHAR(10),
  OrderConfirmationProcessResponseTime INT,
  ContactName VARCHAR(100),
  PhoneNumber VARCHAR(50),
  FaxNumber VARCHAR(50),
  OrdersEmail VARCHAR(200),
  Relationship VARCHAR(50),
  VendorType VARCHAR(50),
  Rating VARCHAR(50)
);
