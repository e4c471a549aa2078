Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Declares no members, so its instances carry no data.
    ''' </summary>
    Public Class KPISalesInfo

    End Class

End Namespace
