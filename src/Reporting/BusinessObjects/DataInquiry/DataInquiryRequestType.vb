Namespace Reporting.BusinessObjects.DataInquiry

    Public Enum DataInquiryRequestType
    End Enum

End Namespace
