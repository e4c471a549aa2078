Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The sorts a store saves per vendor for its order lines.</summary>
    Public Class SortOrderList

        ''' <summary>The saved column number; its name is the order line property sorted on.</summary>
        Public Enum SortColumn
            Description = 1
            SortOrder = 2
            sItem_cd = 3
            sLocation_cd = 4
        End Enum

    End Class

End Namespace
