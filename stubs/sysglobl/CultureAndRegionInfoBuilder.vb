' Stands in for sysglobl's CultureAndRegionInfoBuilder (.NET Framework's custom-culture builder,
' which Mono lacks). Mono cannot install a custom culture for CultureInfo to find, so Register only
' records the built culture in this process; registering a name twice fails as the real one does.
Namespace Global.System.Globalization

    Public Enum CultureAndRegionModifiers
        None = 0
    End Enum

    Public NotInheritable Class CultureAndRegionInfoBuilder

        Private Shared ReadOnly Registered As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal cultureName As String, ByVal flags As CultureAndRegionModifiers)
            Me.CultureName = cultureName
        End Sub

        Public ReadOnly Property CultureName As String
        Public Property Parent As CultureInfo
        Public Property CultureEnglishName As String
        Public Property CultureNativeName As String
        Public Property RegionEnglishName As String
        Public Property RegionNativeName As String

        Public Sub LoadDataFromCultureInfo(ByVal culture As CultureInfo)
            Parent = culture.Parent
            CultureEnglishName = culture.EnglishName
            CultureNativeName = culture.NativeName
        End Sub

        Public Sub LoadDataFromRegionInfo(ByVal region As RegionInfo)
            RegionEnglishName = region.EnglishName
            RegionNativeName = region.NativeName
        End Sub

        Public Sub Register()
            SyncLock Registered
                If Not Registered.Add(CultureName) Then
                    Throw New InvalidOperationException(String.Format("Culture {0} is already registered.", CultureName))
                End If
            End SyncLock
        End Sub

        Public Shared Sub Unregister(ByVal cultureName As String)
            SyncLock Registered
                If Not Registered.Remove(cultureName) Then
                    Throw New ArgumentException(String.Format("Culture {0} is not registered.", cultureName), NameOf(cultureName))
                End If
            End SyncLock
        End Sub

    End Class

End Namespace
