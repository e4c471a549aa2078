Namespace Global.Brinofen.BusinessObjects

    Public Class EnterpriseOrderDetailList
        Inherits List(Of EnterpriseOrderDetail)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one EnterpriseOrderDetail per row, calling Read first each time, until the reader
        ''' reports no more rows.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New EnterpriseOrderDetail(reader))
            End While
        End Sub

    End Class

End Namespace
