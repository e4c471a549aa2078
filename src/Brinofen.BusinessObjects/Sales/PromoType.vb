Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class PromoType

        Public Property PromoTypeID As Short
        Public Property PollPOSID As Long
        Public Property Code As String
        Public Property Description As String

        ''' <summary>
        ''' Leaves the IDs at 0 and Code and Description at Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads only the reader's current record and never calls Read; the caller positions the
        ''' reader first, before each call.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            PromoTypeID = ReadField(reader, "PromoTypeID")
            PollPOSID = ReadField(reader, "PollPOSID")
            Code = ReadField(reader, "Code")
            Description = ReadField(reader, "Description")
        End Sub

    End Class

End Namespace
