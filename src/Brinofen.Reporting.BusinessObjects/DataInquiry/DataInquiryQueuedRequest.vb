Namespace Global.Brinofen.Reporting.BusinessObjects.DataInquiry

    ''' <summary>A queued request for a store's data of one business day; RequestedData is the XML list of DataInquiryRequestType, DataXml the answer.</summary>
    Public Class DataInquiryQueuedRequest

        Public Property RequestNumber As Long
        Public Property EntityID As Long
        Public Property BusinessDay As DateTime
        Public Property ClerkID As Integer?
        Public Property StartTime As DateTime?
        Public Property EndTime As DateTime?
        Public Property RequestStatus As DataInquiryRequestStatus
        Public Property RequestedData As String
        Public Property DataXml As String

    End Class

End Namespace
