Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Pairs a ReportID with a GroupID, a GroupName and an Active value; ReportSecurityList builds
    ''' one of these per reader row.
    ''' </summary>
    Public Class ReportSecurity

        Public Property ReportID As Long
        Public Property GroupID As Long
        Public Property GroupName As String
        ''' <summary>
        ''' Active is an Integer, so checks against it compare numbers rather than True and False.
        ''' </summary>
        Public Property Active As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' ReadField has a single return type for all four calls, so each assignment relies on VB
        ''' converting that result to the property's type, and a value that cannot convert throws at
        ''' run time.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ReportID = ReadField(reader, "ReportID")
            GroupID = ReadField(reader, "GroupID")
            GroupName = ReadField(reader, "GroupName")
            Active = ReadField(reader, "Active")
        End Sub

    End Class

    Public Class ReportSecurityList
        Inherits List(Of ReportSecurity)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New ReportSecurity(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
