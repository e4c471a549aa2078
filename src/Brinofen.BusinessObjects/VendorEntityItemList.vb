Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list with only the parameterless form; callers add the items themselves.
    ''' </summary>
    Public Class VendorEntityItemList
        Inherits List(Of VendorEntityItem)

        Public Sub New()
        End Sub

    End Class

End Namespace
