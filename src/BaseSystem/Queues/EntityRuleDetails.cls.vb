' Holds a rule string with an optional introduction date, discontinue date and vendor id as a
' mutable value holder. The constructor sets all four, and each property reads or replaces one
' field with no checks.
Option Strict On
Option Explicit On

Imports Brinofen.Data.BaseSystem
Imports Brinofen.BusinessObjects.Vendor

Namespace BaseSystem.Queues
    Friend Class EntityRuleDetails
        ''' <summary>
        ''' The rule text is stored exactly as given, and Nothing or an empty string is accepted.
        ''' </summary>
        Private _rule As String
        Private _introductionDate As Nullable(Of DateTime)
        Private _discontinueDate As Nullable(Of DateTime)
        Private _vendorId As Nullable(Of Long)

        ''' <summary>
        ''' If vendorId is omitted it stays Nothing (no value). Both dates must be passed, even when
        ''' one is Nothing. No order between the introduction and discontinue dates is enforced.
        ''' </summary>
        Public Sub New(ByVal rule As String, ByVal introductionDate As Nullable(Of DateTime), ByVal discontinueDate As Nullable(Of DateTime), Optional ByVal vendorId As Nullable(Of Long) = Nothing)
            _rule = rule
            _introductionDate = introductionDate
            _discontinueDate = discontinueDate
            _vendorId = vendorId
        End Sub

        Public Property IntroductionDate As Nullable(Of DateTime)
            Get
                Return _introductionDate
            End Get
            Set(ByVal value As Nullable(Of DateTime))
                _introductionDate = value
            End Set
        End Property

        Public Property DiscontinueDate As Nullable(Of DateTime)
            Get
                Return _discontinueDate
            End Get
            Set(ByVal value As Nullable(Of DateTime))
                _discontinueDate = value
            End Set
        End Property
        Public Property Rule As String
            Get
                Return _rule
            End Get
            Set(ByVal value As String)
                _rule = value
            End Set
        End Property

        Public Property VendorId As Nullable(Of Long)
            Get
                Return _vendorId
            End Get
            Set(ByVal value As Nullable(Of Long))
                _vendorId = value
            End Set
        End Property

    End Class

End Namespace
