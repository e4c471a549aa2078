Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One status row for an entity and fiscal period: the entity, its type and owner, the period's
    ''' start and end dates, its number and fiscal year, and a SalesSummaryStatus code. All nine
    ''' properties come from columns of the same name.
    ''' </summary>
    Public Class TransactionStatus

        Public Property EntityID As Long
        Public Property StartDate As DateTime
        Public Property EndDate As DateTime
        Public Property FiscalYear As Integer
        Public Property PeriodNo As Integer
        ''' <summary>
        ''' Carried as the integer read. This class gives its values no meaning and checks no range.
        ''' </summary>
        Public Property SalesSummaryStatus As Integer
        Public Property EntityTypeID As Long
        Public Property OwnerEntityID As Long
        Public Property TransactionStatusID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row without calling Read. Each column is looked up by name,
        ''' so column order in the result does not matter.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            StartDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "StartDate", Nothing)
            EndDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "EndDate", Nothing)
            FiscalYear = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FiscalYear", Nothing)
            PeriodNo = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "PeriodNo", Nothing)
            SalesSummaryStatus = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "SalesSummaryStatus", Nothing)
            EntityTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityTypeID", Nothing)
            OwnerEntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OwnerEntityID", Nothing)
            TransactionStatusID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionStatusID", Nothing)
        End Sub

    End Class

End Namespace
