Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A service session's row, as SessionStatus reads it, with whether its lease is still valid.</summary>
    Public Class LeaseStatus
        Inherits SessionStatus

        Public Property LeaseValid As Boolean

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            MyBase.New(reader)
            LeaseValid = ReadField(reader, "LeaseValid")
        End Sub

    End Class

End Namespace
