Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class GroupMap

        Public Property MapField As String
        ''' <summary>
        ''' MapBit is a String, not a Boolean, so its text is kept as the column holds it.
        ''' </summary>
        Public Property MapBit As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current row.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            MapField = MxDataUtility.TryGetValueFromReader(Of String)(reader, "MapField", Nothing)
            MapBit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "MapBit", Nothing)
        End Sub

    End Class

End Namespace
