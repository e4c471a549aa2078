Namespace Global.Brinofen.BusinessObjects

    Public Class FullyCostedLabourImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' EntityID, EmployeeID and JobID get no Field call, so they stay 0 until set; the row
        ''' supplies StoreNumber, EmployeeNumber and Job instead.
        ''' </summary>
        Public Property EntityID As Long
        ''' <summary>
        ''' Date?, so TradingDay can hold no value, unlike ActualCost, which is a plain Decimal.
        ''' </summary>
        Public Property TradingDay As Date?
        Public Property EmployeeID As Long
        Public Property JobID As Long
        Public Property ActualCost As Decimal
        Public Property StoreNumber As String
        Public Property EmployeeNumber As String
        Public Property Job As String
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            TradingDay = Field(Of Date?)("TradingDay")
            ActualCost = Field(Of Decimal)("ActualCost")
            StoreNumber = Field(Of String)("StoreNumber")
            EmployeeNumber = Field(Of String)("EmployeeNumber")
            Job = Field(Of String)("Job")
        End Sub

    End Class

End Namespace
