Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a rewards card's number and PIN, its status and status reason, issue and expiry dates,
    ''' and ids for the customer, entity, currency and loyalty scheme.
    ''' </summary>
    Public Class RewardsCustomerCards

        Public Enum CustomerCardStatus
            Active = 0
            Inactive = 1
            Registered = 2
            InitialStatus = 3
            Live = 4
        End Enum

        ''' <summary>
        ''' These values share member names with CustomerCardStatus but not their numbers:
        ''' Registered is 3 here and 2 there, and Live is 5 here and 4 there. Never convert one enum
        ''' to the other by numeric value.
        ''' </summary>
        Public Enum CustomerCardStatusReason
            Active = 0
            EMPLOYMENT = 1
            NO_LONGER_EMPLOYED = 2
            Registered = 3
            NotActivated = 4
            Live = 5
        End Enum

        ''' <summary>
        ''' Nullable, so a card can exist with no customer attached; the Nothing passed for Long?
        ''' keeps the value null rather than 0.
        ''' </summary>
        Public Property CustomerInformationID As Long?
        Public Property CardNumber As String
        Public Property PINCode As String
        Public Property ActualStatus As RewardsCustomerCards.CustomerCardStatus
        Public Property ActualStatusReason As RewardsCustomerCards.CustomerCardStatusReason
        Public Property Comment As String
        Public Property DateExpires As DateTime
        Public Property EntityID As Long
        Public Property DateIssued As DateTime
        Public Property CurrencyID As Long
        Public Property NewLoyaltySchemeID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            CustomerInformationID = MxDataUtility.TryGetValueFromReader(Of Long?)(reader, "CustomerInformationID", Nothing)
            CardNumber = MxDataUtility.TryGetValueFromReader(Of String)(reader, "CardNumber", Nothing)
            PINCode = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PINCode", Nothing)
            ' CType does not check the integer against the enum, so a stored 7 becomes an unnamed
            ' status instead of failing, and a 0 gives Active in both enums.
            ActualStatus = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ActualStatus", Nothing), RewardsCustomerCards.CustomerCardStatus)
            ActualStatusReason = CType(MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ActualStatusReason", Nothing), RewardsCustomerCards.CustomerCardStatusReason)
            Comment = MxDataUtility.TryGetValueFromReader(Of String)(reader, "Comment", Nothing)
            DateExpires = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DateExpires", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            DateIssued = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DateIssued", Nothing)
            CurrencyID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "CurrencyID", Nothing)
            NewLoyaltySchemeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "NewLoyaltySchemeID", Nothing)
        End Sub

    End Class

End Namespace
