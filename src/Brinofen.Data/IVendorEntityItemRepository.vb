Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Implementations persist one VendorEntityItem, the replacing value passed to Save; nothing is
    ''' returned.
    ''' </summary>
    Public Interface IVendorEntityItemRepository
        Sub Save(ByVal replacedVEI As VendorEntityItem)
    End Interface

End Namespace
