Namespace Global.Brinofen.BusinessObjects

    Public Class FieldInformation

        Public Property Name As String
        Public Property DataType As String

    End Class

End Namespace
