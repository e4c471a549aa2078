Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A store's sales budget of one fiscal period, with its sales and those of the same period a year before.</summary>
    Public Class SalesBudget
        Public Property PeriodNo As Integer
        Public Property Budget As Decimal
        Public Property Sales As Decimal
        Public Property LastYearSales As Decimal
        ''' <summary>
        ''' Read from the record as given, not computed from Budget and Sales here, so changing
        ''' either afterwards leaves it as read.
        ''' </summary>
        Public Property Variance As Decimal

        ''' <summary>
        ''' Leaves every property at 0.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current record and never calls Read; SalesBudgetList below advances the
        ''' reader before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            PeriodNo = ReadField(reader, "PeriodNo")
            Budget = ReadField(reader, "Budget")
            Sales = ReadField(reader, "Sales")
            LastYearSales = ReadField(reader, "LastYearSales")
            Variance = ReadField(reader, "Variance")
        End Sub

    End Class

    Public Class SalesBudgetList
        Inherits List(Of SalesBudget)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one SalesBudget per record until Read returns False, so no records gives an empty
        ''' list; the reader is left open.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesBudget(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
