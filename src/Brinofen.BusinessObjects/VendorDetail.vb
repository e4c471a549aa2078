Namespace Global.Brinofen.BusinessObjects

    Public Class VendorDetail

        Public Property VendorDetailID As Long
        Public Property VendorID As Long
        Public Property GlobalCustomerID As Integer
        Public Property GlobalDepartmentID As Integer
        ''' <summary>
        ''' InUse is an Integer while Active is a Boolean, so the two flags are read and tested
        ''' differently.
        ''' </summary>
        Public Property InUse As Integer
        Public Property Active As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills each property from the current row by column name through ReadField. The caller
        ''' positions the reader with Read.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            VendorDetailID = ReadField(reader, "VendorDetailID")
            VendorID = ReadField(reader, "VendorID")
            GlobalCustomerID = ReadField(reader, "GlobalCustomerID")
            GlobalDepartmentID = ReadField(reader, "GlobalDepartmentID")
            InUse = ReadField(reader, "InUse")
            Active = ReadField(reader, "Active")
        End Sub

    End Class

End Namespace
