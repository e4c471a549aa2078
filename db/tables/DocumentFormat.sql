CREATE TABLE DocumentFormat (
  DocumentFormatID BIGINT AUTO_INCREMENT PRIMARY KEY,
  DocumentID BIGINT NOT NULL,
  DocumentFormat VARCHAR(50),
  UserFileName VARCHAR(260),
  SystemFileName VARCHAR(260),
  ThumbnailFilename VARCHAR(260),
  DocType VARCHAR(50),
  Filesize VARCHAR(50)
);
