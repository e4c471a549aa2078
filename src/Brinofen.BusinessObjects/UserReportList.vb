Namespace Global.Brinofen.BusinessObjects

    Public Class UserReport


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class UserReportList
        Inherits List(Of UserReport)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New UserReport(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
