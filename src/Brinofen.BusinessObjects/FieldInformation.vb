Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A field column of an evaluation: its name and the type of its values.</summary>
    Public Class FieldInformation

        Public Property Name As String
        Public Property DataType As Type

    End Class

End Namespace
