Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class Formula

        Public Property FormulaName As String
        Public Property Formula As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row, taking both columns as strings with Nothing as the
        ''' fallback; FormulaList is what advances the reader.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            FormulaName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FormulaName", Nothing)
            Formula = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Formula", Nothing)
        End Sub

    End Class

End Namespace
