Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>
    ''' One linked financial group and its amount, filled from the current row of a reader. FgZoneID
    ''' is an Integer, while FgID is a Long.
    ''' </summary>
    Public Class FinancialLinkedGroups

        Public Property FgID As Long
        Public Property Amount As Decimal
        Public Property FgDescription As String
        Public Property FgOperation As String
        Public Property FgStatus As String
        Public Property FgZoneID As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills all six properties from named columns of the row the reader is on. It does not
        ''' call Read, so the caller must position the reader first, as FinancialLinkedGroupsList
        ''' does.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            FgID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "FgID", Nothing)
            Amount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "Amount", Nothing)
            FgDescription = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FgDescription", Nothing)
            FgOperation = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FgOperation", Nothing)
            FgStatus = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FgStatus", Nothing)
            FgZoneID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FgZoneID", Nothing)
        End Sub

    End Class

End Namespace
