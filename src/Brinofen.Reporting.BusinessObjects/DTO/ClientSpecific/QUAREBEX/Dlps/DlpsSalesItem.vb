Namespace Global.Brinofen.Reporting.BusinessObjects.DTO.ClientSpecific.QUAREBEX.Dlps

    ''' <summary>
    ''' Declares no members, so an instance carries nothing beyond what Object gives.
    ''' </summary>
    Public Class DlpsSalesItem

    End Class

End Namespace
