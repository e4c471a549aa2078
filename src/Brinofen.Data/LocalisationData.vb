Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Three shapes of wrapper: DataSet methods that take tableName, connection and transaction;
    ''' reader methods that hand back an open IDataReader; and non-query methods that return an
    ''' Integer, some of which also fill a ByRef argument from an output parameter.
    ''' </summary>
    Public Class LocalisationData

        ''' <summary>
        ''' An empty SqlParameter array is passed, so the command runs with no parameters. Like
        ''' every DataSet wrapper in this class, it forwards no timeout.
        ''' </summary>
        Public Shared Function MXC_Administration_GetActiveLanguages(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("MXC_Administration_GetActiveLanguages", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' userId and entityID are both sent as BigInt. The reader is left open for the caller to
        ''' dispose.
        ''' </summary>
        Public Shared Function qryMMSRegional_ListDateFormats_Reader(
            ByVal userId As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSRegional_ListDateFormats", {New SqlParameter("@userId", userId), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Creates a generic default translation from five inputs. specialType is a Long and goes
        ''' out as BigInt, and any String passed as Nothing is sent as the parameter's default. The
        ''' Integer returned is DataUtility's result, passed on unchanged.
        ''' </summary>
        Public Shared Function qryRENVATECLocalisation_CreateDefaultTranslationGeneric(
            ByVal section As String,
            ByVal resourceType As String,
            ByVal resourceKey As String,
            ByVal defaultValue As String,
            ByVal specialType As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_CreateDefaultTranslationGeneric", {
                New SqlParameter("@section", section),
                New SqlParameter("@resourceType", resourceType),
                New SqlParameter("@resourceKey", resourceKey),
                New SqlParameter("@defaultValue", defaultValue),
                New SqlParameter("@specialType", specialType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes by localisationID only. Whether it succeeded can only be judged from the Integer
        ''' that DataUtility.ExecuteNonQuery returns.
        ''' </summary>
        Public Shared Function qryRENVATECLocalisation_Delete(
            ByVal localisationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_Delete", {New SqlParameter("@localisationID", localisationID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_GetCultureById_Scalar(
            ByVal cultureID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As String
            ' CStr leaves a Nothing scalar as Nothing but raises InvalidCastException on DBNull. A
            ' non-string scalar, such as a number, is converted to its text.
            Return CStr(DataUtility.ExecuteScalar("qryRENVATECLocalisation_GetCultureById", {New SqlParameter("@cultureID", cultureID)}, Nothing, transaction))
        End Function

        Public Shared Function qryRENVATECLocalisation_GetCultureIDByTitle_Scalar(
            ByVal title As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long?
            ' The scalar is held as Object so that both Nothing (no row returned) and DBNull (a
            ' NULL column) can be checked before any conversion.
            Dim value As Object = DataUtility.ExecuteScalar("qryRENVATECLocalisation_GetCultureIDByTitle", {New SqlParameter("@title", title)}, Nothing, transaction)
            ' The CType to Long? gives the If operator a nullable result type. With a plain Long,
            ' the Nothing branch would become 0. For example, a stored 42 comes back as 42, while
            ' no row or a NULL comes back as an empty Long?.
            Return If(value Is Nothing OrElse IsDBNull(value), Nothing, CType(CLng(value), Long?))
        End Function

        Public Shared Function qryRENVATECLocalisation_GetCultureLocalisationValues(
            ByVal culture As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Sends the culture as NVarChar and returns the filled DataSet. tableName defaults to
            ' "table0".
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_GetCultureLocalisationValues", {New SqlParameter("@culture", culture)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_GetLocalisationByCultureName(
            ByVal langName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The culture is sent under the name @langName. The DataSet is built with the
            ' forwarded connection and transaction.
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_GetLocalisationByCultureName", {New SqlParameter("@langName", langName)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_GetLocalisationByCultureName_Reader(
            ByVal cultureName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Runs the same command name as the DataSet overload above, but sends its value as
            ' @cultureName. The reader is returned open.
            Return DataUtility.ExecuteReader("qryRENVATECLocalisation_GetLocalisationByCultureName", {New SqlParameter("@cultureName", cultureName)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_GetLocalisationRegion(
            ByVal culture As String,
            ByRef returnRegion As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Size -1 declares a max-length string output. SqlClient rejects a variable-length
            ' output parameter that has no size set. The incoming value of returnRegion only
            ' serves to build the parameter.
            Dim returnRegionParameter As New SqlParameter("@returnRegion", returnRegion) With {.Direction = ParameterDirection.Output, .Size = -1}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_GetLocalisationRegion", {New SqlParameter("@culture", culture), returnRegionParameter}, Nothing, transaction)
            ' Read only after execution, because that is when the output value is filled. If no
            ' region is stored, the DBNull comes back as Nothing, not "".
            returnRegion = If(IsDBNull(returnRegionParameter.Value), Nothing, returnRegionParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECLocalisation_GetLocalisationTypeDetails(
            ByVal specialType As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The Long specialType goes out as BigInt. The DataSet is returned as built, with
            ' tableName defaulting to "table0".
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_GetLocalisationTypeDetails", {New SqlParameter("@specialType", specialType)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_GetParentlocalisation(
            ByVal culture As String,
            ByRef returnString As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Same output pattern as the region lookup: Size -1 allows a max-length string to be
            ' returned.
            Dim returnStringParameter As New SqlParameter("@returnString", returnString) With {.Direction = ParameterDirection.Output, .Size = -1}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_GetParentlocalisation", {New SqlParameter("@culture", culture), returnStringParameter}, Nothing, transaction)
            ' A DBNull output leaves returnString as Nothing. Any other value is converted to
            ' String on assignment.
            returnString = If(IsDBNull(returnStringParameter.Value), Nothing, returnStringParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECLocalisation_GetSpecifiedLocalisationValues(
            ByVal culture As String,
            ByVal subsection As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Filters by culture and subsection, both sent as NVarChar, and returns the DataSet.
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_GetSpecifiedLocalisationValues", {New SqlParameter("@culture", culture), New SqlParameter("@subsection", subsection)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_GetSpecifiedLocalisationValuesSpecial(
            ByVal culture As String,
            ByVal subsection As String,
            ByVal specialtype As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Adds specialtype to the culture and subsection filters of the call above. It is sent
            ' as BigInt.
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_GetSpecifiedLocalisationValuesSpecial", {
                New SqlParameter("@culture", culture),
                New SqlParameter("@subsection", subsection),
                New SqlParameter("@specialtype", specialtype)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_GetSystemDefaultCulture(
            ByVal culture As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Only the Integer from ExecuteNonQuery comes back. No output parameter is declared,
            ' so no culture value is read here.
            Return DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_GetSystemDefaultCulture", {New SqlParameter("@culture", culture)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_GetTranslationSpecial(
            ByVal cultureCode As String,
            ByVal resourceType As String,
            ByVal resourceKey As String,
            ByVal specialtype As Long,
            ByRef result As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output is declared with Size -1, so it can carry a string of any length. Its
            ' type comes from the current value of result.
            Dim resultParameter As New SqlParameter("@result", result) With {.Direction = ParameterDirection.Output, .Size = -1}
            Dim returned As Integer = DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_GetTranslationSpecial", {
                New SqlParameter("@cultureCode", cultureCode),
                New SqlParameter("@resourceType", resourceType),
                New SqlParameter("@resourceKey", resourceKey),
                New SqlParameter("@specialtype", specialtype),
                resultParameter}, Nothing, transaction)
            ' This must follow execution. A DBNull output sets result to Nothing, which callers
            ' can tell apart from an empty translation.
            result = If(IsDBNull(resultParameter.Value), Nothing, resultParameter.Value)
            Return returned
        End Function

        Public Shared Function qryRENVATECLocalisation_GetTranslationSpecialThisLevel(
            ByVal cultureCode As String,
            ByVal subsection As String,
            ByVal resourceKey As String,
            ByVal specialType As Long,
            ByRef returnString As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Matches the special translation lookup, except that it sends subsection where that
            ' call sends resourceType, and returns the value through @returnString.
            Dim returnStringParameter As New SqlParameter("@returnString", returnString) With {.Direction = ParameterDirection.Output, .Size = -1}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_GetTranslationSpecialThisLevel", {
                New SqlParameter("@cultureCode", cultureCode),
                New SqlParameter("@subsection", subsection),
                New SqlParameter("@resourceKey", resourceKey),
                New SqlParameter("@specialType", specialType),
                returnStringParameter}, Nothing, transaction)
            ' A DBNull output leaves returnString as Nothing. Any other value is assigned as a
            ' String.
            returnString = If(IsDBNull(returnStringParameter.Value), Nothing, returnStringParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECLocalisation_HasNoChildren(
            ByVal localisationID As Long,
            ByRef result As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter is inferred as Bit from the current Boolean value of result. No Size
            ' is needed for a fixed-size type.
            Dim resultParameter As New SqlParameter("@result", result) With {.Direction = ParameterDirection.Output}
            Dim returned As Integer = DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_HasNoChildren", {New SqlParameter("@localisationID", localisationID), resultParameter}, Nothing, transaction)
            ' A DBNull output becomes Nothing, which sets the Boolean to False. A missing answer
            ' therefore reads the same as "has children".
            result = If(IsDBNull(resultParameter.Value), Nothing, resultParameter.Value)
            Return returned
        End Function

        ''' <summary>
        ''' Takes the same six values as the update-by-value wrapper, so callers can choose insert
        ''' or update with the same argument list. specialType goes out as BigInt.
        ''' </summary>
        Public Shared Function qryRENVATECLocalisation_InsertByValue(
            ByVal cultureCode As String,
            ByVal defaultValue As String,
            ByVal localisedValue As String,
            ByVal section As String,
            ByVal resourceType As String,
            ByVal specialType As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_InsertByValue", {
                New SqlParameter("@cultureCode", cultureCode),
                New SqlParameter("@defaultValue", defaultValue),
                New SqlParameter("@localisedValue", localisedValue),
                New SqlParameter("@section", section),
                New SqlParameter("@resourceType", resourceType),
                New SqlParameter("@specialType", specialType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' parent is sent as BigInt, and the two date format strings as NVarChar. Nothing is read
        ''' back, so any new row's key has to be looked up separately.
        ''' </summary>
        Public Shared Function qryRENVATECLocalisation_InsertCustom(
            ByVal langName As String,
            ByVal langDescription As String,
            ByVal parent As Long,
            ByVal region As String,
            ByVal shortDateFormat As String,
            ByVal longDateFormat As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_InsertCustom", {
                New SqlParameter("@langName", langName),
                New SqlParameter("@langDescription", langDescription),
                New SqlParameter("@parent", parent),
                New SqlParameter("@region", region),
                New SqlParameter("@shortDateFormat", shortDateFormat),
                New SqlParameter("@longDateFormat", longDateFormat)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_IsCustom(
            ByVal cultureCode As String,
            ByRef isCustom As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' A Bit output inferred from the current value of isCustom. That value is overwritten
            ' after the call.
            Dim isCustomParameter As New SqlParameter("@isCustom", isCustom) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_IsCustom", {New SqlParameter("@cultureCode", cultureCode), isCustomParameter}, Nothing, transaction)
            ' DBNull becomes Nothing, so isCustom is False whenever no value comes back.
            isCustom = If(IsDBNull(isCustomParameter.Value), Nothing, isCustomParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECLocalisation_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Has a DataSet form here and a reader form below. Both run the same command with an
            ' empty parameter array.
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The reader form of the list-all call. The caller must close it, and it must be
            ' closed before other commands on the same connection can run.
            Return DataUtility.ExecuteReader("qryRENVATECLocalisation_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_ListForDisplay(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes no parameters and returns the DataSet built under tableName, which defaults to
            ' "table0".
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_ListForDisplay", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_ListRegionsForDisplay(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Sends an empty parameter array and returns the DataSet as DataUtility builds it.
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_ListRegionsForDisplay", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_ListSections(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes no parameters. Only the table name, connection and transaction are forwarded.
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_ListSections", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_ListSubsectionsByTypeAndSection(
            ByVal section As String,
            ByVal specialtype As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' section goes out as NVarChar and specialtype as BigInt. The DataSet is returned
            ' unchanged.
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_ListSubsectionsByTypeAndSection", {New SqlParameter("@section", section), New SqlParameter("@specialtype", specialtype)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_ListTitlesForDisplay(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes no parameters and returns the DataSet under the given tableName.
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_ListTitlesForDisplay", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_ListTypesBySection(
            ByVal section As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Filters by section only and returns the DataSet.
            Return DataUtility.ExecuteDataSet("qryRENVATECLocalisation_ListTypesBySection", {New SqlParameter("@section", section)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_SetLocalisationCommentSpecial(
            ByVal resourceType As String,
            ByVal resourceKey As String,
            ByVal comment As String,
            ByVal specialtype As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' comment is sent as NVarChar. If it is Nothing, the parameter has a null Value and is
            ' sent as the default, not as SQL NULL.
            Return DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_SetLocalisationCommentSpecial", {
                New SqlParameter("@resourceType", resourceType),
                New SqlParameter("@resourceKey", resourceKey),
                New SqlParameter("@comment", comment),
                New SqlParameter("@specialtype", specialtype)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_SetLocalisationEditabilitySpecial(
            ByVal resourceType As String,
            ByVal resourceKey As String,
            ByVal editability As Boolean,
            ByVal specialtype As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' editability goes out as a bit, 1 or 0. The row is chosen by resourceType,
            ' resourceKey and specialtype.
            Return DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_SetLocalisationEditabilitySpecial", {
                New SqlParameter("@resourceType", resourceType),
                New SqlParameter("@resourceKey", resourceKey),
                New SqlParameter("@editability", editability),
                New SqlParameter("@specialtype", specialtype)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_SetLocalisationValueSpecial(
            ByVal section As String,
            ByVal resourceType As String,
            ByVal cultureCode As String,
            ByVal resourceKey As String,
            ByVal resourceValue As String,
            ByVal specialtype As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes six values, each sent under its own name. Because SqlClient binds by name, the
            ' order of this array does not need to match the command's declaration.
            Return DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_SetLocalisationValueSpecial", {
                New SqlParameter("@section", section),
                New SqlParameter("@resourceType", resourceType),
                New SqlParameter("@cultureCode", cultureCode),
                New SqlParameter("@resourceKey", resourceKey),
                New SqlParameter("@resourceValue", resourceValue),
                New SqlParameter("@specialtype", specialtype)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_UpdateByValue(
            ByVal cultureCode As String,
            ByVal defaultValue As String,
            ByVal localisedValue As String,
            ByVal section As String,
            ByVal resourceType As String,
            ByVal specialType As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes the same argument list as the insert-by-value wrapper. The Integer returned is
            ' DataUtility's result, unchanged.
            Return DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_UpdateByValue", {
                New SqlParameter("@cultureCode", cultureCode),
                New SqlParameter("@defaultValue", defaultValue),
                New SqlParameter("@localisedValue", localisedValue),
                New SqlParameter("@section", section),
                New SqlParameter("@resourceType", resourceType),
                New SqlParameter("@specialType", specialType)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLocalisation_UpdateVersion(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes no parameters and returns ExecuteNonQuery's Integer. A transaction can be
            ' supplied so the call runs inside a larger unit of work.
            Return DataUtility.ExecuteNonQuery("qryRENVATECLocalisation_UpdateVersion", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECRegional_FindCurrencyInfoByCurrencyCode_Reader(
            ByVal currencyCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' currencyCode is sent as NVarChar. The reader is returned open, and the caller must
            ' dispose it.
            Return DataUtility.ExecuteReader("qryRENVATECRegional_FindCurrencyInfoByCurrencyCode", {New SqlParameter("@currencyCode", currencyCode)}, Nothing, transaction)
        End Function
    End Class

End Namespace
