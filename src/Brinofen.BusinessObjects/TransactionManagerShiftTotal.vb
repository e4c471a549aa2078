Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionManagerShiftTotal

        Public Property EmployeeID As Long
        Public Property EntityID As Long
        Public Property FiscalYear As Integer
        Public Property PeriodNo As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies four columns from the reader's current row and never calls Read, so the caller
        ''' must already have moved onto a row. The Nothing passed to each call stands for 0 when
        ''' taken as a Long or Integer.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EmployeeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EmployeeID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            FiscalYear = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FiscalYear", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PeriodNo", Nothing)
        End Sub

    End Class

End Namespace
