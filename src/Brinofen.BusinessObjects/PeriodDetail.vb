Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Has the same period fields as Period plus PeriodName, but is filled through ReadField
    ''' instead of the MxDataUtility helper.
    ''' </summary>
    Public Class PeriodDetail

        Public Property sFiscalYear As String
        Public Property PeriodNo As Integer
        Public Property PeriodName As String
        Public Property iPeriodBegin_dt As DateTime
        Public Property iPeriodEnd_dt As DateTime
        Public Property MonthNo As Integer
        Public Property MonthName As String
        Public Property iQuarter As Integer
        Public Property SequenceCode As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' One ReadField call feeds String, Integer and DateTime properties alike, so each result
        ''' is converted to its property's type on assignment. Like the other reader constructors,
        ''' it reads only the current row and expects Read to have been called.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            sFiscalYear = ReadField(reader, "sFiscalYear")
            PeriodNo = ReadField(reader, "PeriodNo")
            PeriodName = ReadField(reader, "PeriodName")
            iPeriodBegin_dt = ReadField(reader, "iPeriodBegin_dt")
            iPeriodEnd_dt = ReadField(reader, "iPeriodEnd_dt")
            MonthNo = ReadField(reader, "MonthNo")
            MonthName = ReadField(reader, "MonthName")
            iQuarter = ReadField(reader, "iQuarter")
            SequenceCode = ReadField(reader, "SequenceCode")
        End Sub

    End Class

End Namespace
