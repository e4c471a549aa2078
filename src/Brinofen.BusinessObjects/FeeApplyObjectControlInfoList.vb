Namespace Global.Brinofen.BusinessObjects

    Public Class FeeApplyObjectControlInfoList
        Inherits List(Of FeeApplyObjectControlInfo)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' One item per remaining row; Read comes first, so a row the caller already read is
            ' skipped.
            While reader.Read()
                Add(New FeeApplyObjectControlInfo(reader))
            End While
        End Sub

    End Class

End Namespace
