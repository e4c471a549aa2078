Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Calls Read until it returns False and adds one NumberRange per row, so an already exhausted
    ''' reader gives an empty list.
    ''' </summary>
    Public Class NumberRangeList
        Inherits List(Of NumberRange)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New NumberRange(reader))
            End While
        End Sub

    End Class

End Namespace
