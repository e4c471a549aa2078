Namespace Global.Brinofen.Reporting.BusinessObjects.DataInquiry

    Public Enum DataInquiryRequestStatus
        ''' <summary>
        ''' Zero, so a newly constructed request's status is Queued until it is set.
        ''' </summary>
        Queued = 0
    End Enum

End Namespace
