Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a vendor's standard order setting for an entity and an order class, read through
    ''' MxDataUtility by column name from a reader's current row.
    ''' </summary>
    Public Class StandardOrder

        Public Property VendorID As Long
        ''' <summary>
        ''' This Integer property shares the class's name and is filled from the StandardOrder
        ''' column.
        ''' </summary>
        Public Property StandardOrder As Integer
        Public Property OrderClassID As Long
        Public Property EntityID As Long
        Public Property VendorEntityStandardOrderID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the row the reader is already on. The five columns fill the five properties of the
        ''' same names.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorID", Nothing)
            StandardOrder = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "StandardOrder", Nothing)
            OrderClassID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "OrderClassID", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            VendorEntityStandardOrderID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorEntityStandardOrderID", Nothing)
        End Sub

    End Class

End Namespace
