Imports RENVATEC.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A supply order being fulfilled by a fulfilment centre: its workflow status and who moved it on and when.</summary>
    Public Class FulfillmentOrder

        ''' <summary>
        ''' This is the key FulfillmentOrderCollection indexes by. Set it before adding an order
        ''' there and leave it unchanged while the order is in one, or lookups by the new ID miss.
        ''' </summary>
        Public Property TransactionFulfillmentOrderID As Long
        ''' <summary>
        ''' Integer, matching FulfillmentCentre.FulfillmentCentreID.
        ''' </summary>
        Public Property FulfillmentCentreID As Integer
        Public Property TransactionSupplyOrderID As Long
        Public Property EntityID As Long
        ''' <summary>
        ''' The Short status code that the State property reads and writes; cast to
        ''' FulfillmentState, 6 is InProgress and 8 is Complete.
        ''' </summary>
        Public Property FulfillmentStatus As Short
        Public Property CreateDate As DateTime
        ''' <summary>
        ''' Each workflow step keeps a date and the name of who did it. The dates are plain
        ''' DateTime, so a step with no date holds DateTime.MinValue rather than Nothing.
        ''' </summary>
        Public Property ApproveDate As DateTime
        Public Property ApproveBy As String
        Public Property ReleaseDate As DateTime
        Public Property ReleaseBy As String
        Public Property PickDate As DateTime
        Public Property PickBy As String
        Public Property PackDate As DateTime
        Public Property PackBy As String
        Public Property DispatchDate As DateTime
        Public Property DispatchBy As String
        Public Property RejectDate As DateTime
        Public Property RejectBy As String
        ''' <summary>
        ''' The required pick, pack and dispatch dates are kept apart from the actual PickDate,
        ''' PackDate and DispatchDate.
        ''' </summary>
        Public Property RequiredPickDate As DateTime
        Public Property RequiredPackDate As DateTime
        Public Property RequiredDispatchDate As DateTime
        Public Property CurrentFulfillmentOrderDetailID As Long
        ''' <summary>
        ''' The reader constructor does not fill this; it stays Nothing until a caller assigns a
        ''' collection, such as one built from a detail reader.
        ''' </summary>
        Public Property FulfillmentOrderDetailCollection As FulfillmentOrderDetailCollection

        ''' <summary>The workflow state, kept as FulfillmentStatus so that a state-engine transition is what gets saved.</summary>
        Public Property State As State
            Get
                ' Casts the stored Short to FulfillmentState and wraps it in a new State on every
                ' read, so changing a returned State leaves the order as it was until it is
                ' assigned back. For example, FulfillmentStatus 3 yields a State built from
                ' Released.
                Return New State(CType(FulfillmentStatus, FulfillmentState))
            End Get
            Set(value As State)
                ' Only value.Value is kept, converted to Short; assigning Nothing fails on the
                ' .Value access.
                FulfillmentStatus = Convert.ToInt16(value.Value)
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Reads only the current row; FulfillmentOrderList calls Read before each one.
            TransactionFulfillmentOrderID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionFulfillmentOrderID", Nothing)
            FulfillmentCentreID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "FulfillmentCentreID", Nothing)
            TransactionSupplyOrderID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "TransactionSupplyOrderID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ' Read as Short to match the underlying type of FulfillmentState.
            FulfillmentStatus = MxDataUtility.TryGetValueFromReader(Of Short)(reader, "FulfillmentStatus", Nothing)
            CreateDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "CreateDate", Nothing)
            ApproveDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ApproveDate", Nothing)
            ApproveBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ApproveBy", Nothing)
            ReleaseDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "ReleaseDate", Nothing)
            ReleaseBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ReleaseBy", Nothing)
            PickDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "PickDate", Nothing)
            PickBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PickBy", Nothing)
            PackDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "PackDate", Nothing)
            PackBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "PackBy", Nothing)
            DispatchDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "DispatchDate", Nothing)
            DispatchBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "DispatchBy", Nothing)
            RejectDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "RejectDate", Nothing)
            RejectBy = MxDataUtility.TryGetValueFromReader(Of String)(reader, "RejectBy", Nothing)
            RequiredPickDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "RequiredPickDate", Nothing)
            RequiredPackDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "RequiredPackDate", Nothing)
            RequiredDispatchDate = MxDataUtility.TryGetValueFromReader(Of DateTime)(reader, "RequiredDispatchDate", Nothing)
            ' Read as Integer and widened to Long on assignment.
            CurrentFulfillmentOrderDetailID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "CurrentFulfillmentOrderDetailID", Nothing)
        End Sub

    End Class

End Namespace
