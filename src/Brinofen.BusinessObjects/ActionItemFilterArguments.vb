Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Filter of the action item queries; Int64/Int32.MinValue mean "any".
    ''' </summary>
    <Serializable()>
    Public Class ActionItemFilterArguments

        ''' <summary>
        ''' Date.MinValue here means unset, and the EarliestDate getter then answers StartDate.
        ''' </summary>
        Private _earliestDate As Date

        Public Property ActionItemID As Integer
        Public Property EntityID As Long = Long.MinValue
        Public Property ZoneID As Integer = Integer.MinValue
        ''' <summary>
        ''' It has no MinValue starting value, so an unset type is 0.
        ''' </summary>
        Public Property ActionTypeID As Short
        Public Property VendorID As Long = Long.MinValue
        Public Property OrderClassID As Integer = Integer.MinValue
        Public Property StartDate As Date
        Public Property EndDate As Date
        Public Property RequireDate As Date

        ''' <summary>First day the instances are built from: StartDate unless set.</summary>
        Public Property EarliestDate As Date
            Get
                ' Example: with StartDate 1 Mar and nothing set, this gives 1 Mar; after setting
                ' 25 Feb it gives 25 Feb; setting Date.MinValue again makes it follow StartDate.
                Return If(_earliestDate = Date.MinValue, StartDate, _earliestDate)
            End Get
            Set(ByVal value As Date)
                _earliestDate = value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' ActionItemID, RequireDate and EarliestDate are left unset, so EarliestDate follows
        ''' startDate.
        ''' </summary>
        Public Sub New(ByVal entityID As Long, ByVal zoneID As Integer, ByVal actionTypeID As Short, ByVal vendorID As Long,
                       ByVal orderClassID As Integer, ByVal startDate As Date, ByVal endDate As Date)
            Me.EntityID = entityID
            Me.ZoneID = zoneID
            Me.ActionTypeID = actionTypeID
            Me.VendorID = vendorID
            Me.OrderClassID = orderClassID
            Me.StartDate = startDate
            Me.EndDate = endDate
        End Sub

    End Class

End Namespace
