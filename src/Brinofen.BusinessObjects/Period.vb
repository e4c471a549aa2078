Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one period row. The fiscal year is text, while the month, sequence, period and quarter
    ''' numbers are integers.
    ''' </summary>
    Public Class Period

        Public Property iPeriodBegin_dt As DateTime
        Public Property iPeriodEnd_dt As DateTime
        Public Property sFiscalYear As String
        Public Property MonthNo As Integer
        Public Property SequenceCode As Integer
        Public Property PeriodNo As Integer
        Public Property MonthName As String
        Public Property iQuarter As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the reader's current row, so call it only after Read has returned True, as
        ''' PeriodList does. Each column is fetched by its property's name.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' The Nothing argument is DateTime.MinValue for Of DateTime and 0 for Of Integer, so
            ' those values can stand for a column that gave nothing.
            iPeriodBegin_dt = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "iPeriodBegin_dt", Nothing)
            iPeriodEnd_dt = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "iPeriodEnd_dt", Nothing)
            sFiscalYear = MxDataUtility.TryGetValueFromReader(Of String)(reader, "sFiscalYear", Nothing)
            MonthNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "MonthNo", Nothing)
            SequenceCode = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "SequenceCode", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PeriodNo", Nothing)
            MonthName = MxDataUtility.TryGetValueFromReader(Of String)(reader, "MonthName", Nothing)
            iQuarter = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "iQuarter", Nothing)
        End Sub

    End Class

End Namespace
