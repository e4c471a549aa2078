Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one CheckedListID and GroupID pair, so linking a checklist to several groups takes one
    ''' object per group.
    ''' </summary>
    <Serializable()>
    Public Class CheckedListGroup

        Public Property CheckedListID As Long
        Public Property GroupID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord)
            CheckedListID = ReadField(record, "CheckedListID")
            GroupID = ReadField(record, "GroupID")
        End Sub
    End Class

End Namespace
