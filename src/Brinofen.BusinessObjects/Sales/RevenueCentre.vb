Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class RevenueCentre

        ''' <summary>
        ''' A Byte, so IDs range from 0 to 255 and a larger column value cannot be held.
        ''' </summary>
        Public Property RevenueCentreID As Byte
        Public Property RevenueCentre As String
        Public Property IsDefault As Boolean
        Public Property ExcludeFromTransactionCount As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the current record and never calls Read; the reader must already be
        ''' positioned, as RevenueCentreList does.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            RevenueCentreID = ReadField(reader, "RevenueCentreID")
            RevenueCentre = ReadField(reader, "RevenueCentre")
            IsDefault = ReadField(reader, "IsDefault")
            ExcludeFromTransactionCount = ReadField(reader, "ExcludeFromTransactionCount")
        End Sub

    End Class

End Namespace
