Namespace Reporting.BusinessObjects.DataInquiry

    Public Class DataInquiryQueuedRequest

        Public Property EntityID As Long
        Public Property BusinessDay As String
        Public Property ClerkID As Long
        Public Property StartTime As DateTime
        Public Property EndTime As DateTime
        Public Property RequestStatus As String
        Public Property RequestedData As String
        Public Property DataXml As String
        Public Property RequestNumber As String

    End Class

End Namespace
