Imports Brinofen.Reporting.BusinessObjects.DataInquiry

Namespace Global.Brinofen.Reporting.Services.Interfaces
    Public Interface IDataInquiryService
        ''' <summary>
        ''' Save inserts when RequestNumber is zero and assigns the new number; GetById returns
        ''' Nothing when no such request exists.
        ''' </summary>
        Sub Save(request As DataInquiryQueuedRequest)
        Function GetById(requestNumber As Long) As DataInquiryQueuedRequest
    End Interface
End Namespace
