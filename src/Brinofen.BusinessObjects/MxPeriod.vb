Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class MxPeriod

        ''' <summary>
        ''' A String here, while MxSystem.CurrentFiscalYear is an Integer, so comparing the two
        ''' needs a conversion.
        ''' </summary>
        Public Property FiscalYear As String
        Public Property PeriodNo As Integer
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row by column name; the caller must have called Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            FiscalYear = MxDataUtility.TryGetValueFromReader(Of String)(reader, "FiscalYear", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PeriodNo", Nothing)
            StartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartDate", Nothing)
            EndDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndDate", Nothing)
        End Sub

        ''' <summary>
        ''' Copies from a Period object instead of a data row; a period of Nothing throws
        ''' NullReferenceException on the first member access.
        ''' </summary>
        Public Sub New(ByVal period As Period)
            FiscalYear = period.sFiscalYear
            PeriodNo = period.PeriodNo
            StartDate = period.iPeriodBegin_dt
            EndDate = period.iPeriodEnd_dt
        End Sub

    End Class

End Namespace
