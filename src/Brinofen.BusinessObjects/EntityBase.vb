Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A business object handed to the expression evaluation as its field values, by field name.</summary>
    <Serializable()>
    Public Class EntityBase

        Public Property Items As New Dictionary(Of String, Object)

    End Class

End Namespace
