Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An import record linking an employee number to a loyalty card, with the employment status
    ''' and a card comment.
    ''' </summary>
    Public Class LoyaltyEmployeeImport
        Inherits ImportRecordBase

        Public Property EmployeeNumber As String
        Public Property EntityId As Long
        Public Property CardNumber As String
        Public Property CustomerInformationID As Long?
        Public Property EmploymentStatus As String
        Public Property ActualCardStatus As RewardsCustomerCards.CustomerCardStatus
        Public Property ActualCardStatusReason As RewardsCustomerCards.CustomerCardStatusReason
        Public Property CardComment As String
        ''' <summary>
        ''' Copies only EmployeeNumber, CardNumber, EmploymentStatus and CardComment through the
        ''' base's Field; EntityId, CustomerInformationID and both card-status properties start at
        ''' their defaults (0, Nothing and each enum's zero value) until set.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            EmployeeNumber = Field(Of String)("EmployeeNumber")
            CardNumber = Field(Of String)("CardNumber")
            EmploymentStatus = Field(Of String)("EmploymentStatus")
            CardComment = Field(Of String)("CardComment")
        End Sub

    End Class

End Namespace
