Namespace Global.Brinofen.BusinessObjects

    Public Class ReportSecurity


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class ReportSecurityList
        Inherits List(Of ReportSecurity)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ReportSecurity(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
