Imports System.Reflection
Imports WeldaTra

''' <summary>
''' Checks two things. A provider assigned to DataAdapterFactory.Provider is the object the
''' framework context hands out, and each static Get…DataAdapter method returns the adapter that
''' provider has just created. It ends with a write and a read through adapters obtained from the
''' factory, so the handed-out adapters are shown to reach the test database.
''' </summary>
Public Class FactoryTests
    ''' <summary>The caller's provider: hands out new adapters and remembers the last one.</summary>
    Private Class Provider
        Implements IDataAdapterFactory

        ''' <summary>
        ''' Holds only the adapter from the most recent Get call, and each new call overwrites it. A
        ''' comparison with Last is meaningful only straight after a single call, which is how the
        ''' reflection loop uses it.
        ''' </summary>
        Public Last As Object

        ''' <summary>
        ''' Generic so that the argument keeps its own adapter class on the way back. Each Get
        ''' method can then return it as its interface type with no cast, while Last keeps it as
        ''' Object.
        ''' </summary>
        Private Function Hand(Of T)(ByVal adapter As T) As T
            ' Recording before returning makes Last and the returned reference the same object,
            ' which Assert.Same in the test depends on.
            Last = adapter
            Return adapter
        End Function

        ''' <summary>
        ''' Every Get method builds a fresh adapter on each call, so two calls never share an
        ''' instance. Each creates the class whose name is the method name without its leading Get,
        ''' which is the rule the reflection loop checks.
        ''' </summary>
        Public Function GetxErrorLoggingDataAdapter() As IxErrorLoggingDataAdapter Implements IDataAdapterFactory.GetxErrorLoggingDataAdapter
            Return Hand(New xErrorLoggingDataAdapter())
        End Function
        ''' <summary>
        ''' The Implements clause, not the position or spelling of the method, ties each member to
        ''' the interface, so the order of these methods is free. A new interface member makes this
        ''' class fail to compile until a matching method is added.
        ''' </summary>
        Public Function GetsLogonDataAdapter() As IsLogonDataAdapter Implements IDataAdapterFactory.GetsLogonDataAdapter
            Return Hand(New sLogonDataAdapter())
        End Function
        Public Function GetxUsersDataAdapter() As IxUsersDataAdapter Implements IDataAdapterFactory.GetxUsersDataAdapter
            Return Hand(New xUsersDataAdapter())
        End Function
        Public Function GetxSuburbsDataAdapter() As IxSuburbsDataAdapter Implements IDataAdapterFactory.GetxSuburbsDataAdapter
            Return Hand(New xSuburbsDataAdapter())
        End Function
        Public Function GetxStatusDataAdapter() As IxStatusDataAdapter Implements IDataAdapterFactory.GetxStatusDataAdapter
            ' The test also uses this adapter at the end to write and read a row, so what it hands
            ' out has to be a working adapter against the test database.
            Return Hand(New xStatusDataAdapter())
        End Function
        Public Function GetxStatesDataAdapter() As IxStatesDataAdapter Implements IDataAdapterFactory.GetxStatesDataAdapter
            Return Hand(New xStatesDataAdapter())
        End Function
        Public Function GetxSalutationDataAdapter() As IxSalutationDataAdapter Implements IDataAdapterFactory.GetxSalutationDataAdapter
            Return Hand(New xSalutationDataAdapter())
        End Function
        Public Function GetxPrivilegesDataAdapter() As IxPrivilegesDataAdapter Implements IDataAdapterFactory.GetxPrivilegesDataAdapter
            Return Hand(New xPrivilegesDataAdapter())
        End Function
        Public Function GetxPostcodesDataAdapter() As IxPostcodesDataAdapter Implements IDataAdapterFactory.GetxPostcodesDataAdapter
            Return Hand(New xPostcodesDataAdapter())
        End Function
        Public Function GetxLicenseServerDataAdapter() As IxLicenseServerDataAdapter Implements IDataAdapterFactory.GetxLicenseServerDataAdapter
            Return Hand(New xLicenseServerDataAdapter())
        End Function
        Public Function GetxLicensesDataAdapter() As IxLicensesDataAdapter Implements IDataAdapterFactory.GetxLicensesDataAdapter
            Return Hand(New xLicensesDataAdapter())
        End Function
        Public Function GetxDepartmentDataAdapter() As IxDepartmentDataAdapter Implements IDataAdapterFactory.GetxDepartmentDataAdapter
            Return Hand(New xDepartmentDataAdapter())
        End Function
        Public Function GetxDefaultsDataAdapter() As IxDefaultsDataAdapter Implements IDataAdapterFactory.GetxDefaultsDataAdapter
            Return Hand(New xDefaultsDataAdapter())
        End Function
        Public Function GetxCountriesDataAdapter() As IxCountriesDataAdapter Implements IDataAdapterFactory.GetxCountriesDataAdapter
            Return Hand(New xCountriesDataAdapter())
        End Function
        Public Function GetxContactsDataAdapter() As IxContactsDataAdapter Implements IDataAdapterFactory.GetxContactsDataAdapter
            Return Hand(New xContactsDataAdapter())
        End Function
        Public Function GetxConfigurationsDataAdapter() As IxConfigurationsDataAdapter Implements IDataAdapterFactory.GetxConfigurationsDataAdapter
            Return Hand(New xConfigurationsDataAdapter())
        End Function
        Public Function GetxCompanyTypesDataAdapter() As IxCompanyTypesDataAdapter Implements IDataAdapterFactory.GetxCompanyTypesDataAdapter
            Return Hand(New xCompanyTypesDataAdapter())
        End Function
        Public Function GetxCompaniesDataAdapter() As IxCompaniesDataAdapter Implements IDataAdapterFactory.GetxCompaniesDataAdapter
            Return Hand(New xCompaniesDataAdapter())
        End Function
        Public Function GetxAttachmentTypeDataAdapter() As IxAttachmentTypeDataAdapter Implements IDataAdapterFactory.GetxAttachmentTypeDataAdapter
            Return Hand(New xAttachmentTypeDataAdapter())
        End Function
        Public Function GetxAttachmentDataAdapter() As IxAttachmentDataAdapter Implements IDataAdapterFactory.GetxAttachmentDataAdapter
            Return Hand(New xAttachmentDataAdapter())
        End Function
        Public Function GetxAddressTypesDataAdapter() As IxAddressTypesDataAdapter Implements IDataAdapterFactory.GetxAddressTypesDataAdapter
            Return Hand(New xAddressTypesDataAdapter())
        End Function
        Public Function GetxAddressesDataAdapter() As IxAddressesDataAdapter Implements IDataAdapterFactory.GetxAddressesDataAdapter
            Return Hand(New xAddressesDataAdapter())
        End Function
        ''' <summary>
        ''' The q, vw, vb and s prefixed adapters below follow the same pattern; only the class
        ''' created differs.
        ''' </summary>
        Public Function GetqWarrantyDataAdapter() As IqWarrantyDataAdapter Implements IDataAdapterFactory.GetqWarrantyDataAdapter
            Return Hand(New qWarrantyDataAdapter())
        End Function
        Public Function GetqUserContactDataAdapter() As IqUserContactDataAdapter Implements IDataAdapterFactory.GetqUserContactDataAdapter
            Return Hand(New qUserContactDataAdapter())
        End Function
        Public Function GetqTradingNamesDataAdapter() As IqTradingNamesDataAdapter Implements IDataAdapterFactory.GetqTradingNamesDataAdapter
            Return Hand(New qTradingNamesDataAdapter())
        End Function
        Public Function GetqStageDataAdapter() As IqStageDataAdapter Implements IDataAdapterFactory.GetqStageDataAdapter
            Return Hand(New qStageDataAdapter())
        End Function
        Public Function GetqReferralDataAdapter() As IqReferralDataAdapter Implements IDataAdapterFactory.GetqReferralDataAdapter
            Return Hand(New qReferralDataAdapter())
        End Function
        Public Function GetqQuoteSectionDataAdapter() As IqQuoteSectionDataAdapter Implements IDataAdapterFactory.GetqQuoteSectionDataAdapter
            Return Hand(New qQuoteSectionDataAdapter())
        End Function
        Public Function GetqQuoteItemDataAdapter() As IqQuoteItemDataAdapter Implements IDataAdapterFactory.GetqQuoteItemDataAdapter
            Return Hand(New qQuoteItemDataAdapter())
        End Function
        Public Function GetqQuoteFollowupDataAdapter() As IqQuoteFollowupDataAdapter Implements IDataAdapterFactory.GetqQuoteFollowupDataAdapter
            Return Hand(New qQuoteFollowupDataAdapter())
        End Function
        Public Function GetqQuoteDataAdapter() As IqQuoteDataAdapter Implements IDataAdapterFactory.GetqQuoteDataAdapter
            Return Hand(New qQuoteDataAdapter())
        End Function
        Public Function GetqPaymentDataAdapter() As IqPaymentDataAdapter Implements IDataAdapterFactory.GetqPaymentDataAdapter
            Return Hand(New qPaymentDataAdapter())
        End Function
        Public Function GetqLeadTimeDataAdapter() As IqLeadTimeDataAdapter Implements IDataAdapterFactory.GetqLeadTimeDataAdapter
            Return Hand(New qLeadTimeDataAdapter())
        End Function
        Public Function GetqItemTypeDataAdapter() As IqItemTypeDataAdapter Implements IDataAdapterFactory.GetqItemTypeDataAdapter
            Return Hand(New qItemTypeDataAdapter())
        End Function
        Public Function GetqItemDataAdapter() As IqItemDataAdapter Implements IDataAdapterFactory.GetqItemDataAdapter
            Return Hand(New qItemDataAdapter())
        End Function
        ''' <summary>
        ''' Where a table has both an x and a vw adapter, each gets its own method here, and the
        ''' test checks each one separately through its name.
        ''' </summary>
        Public Function GetvwWarrantyDataAdapter() As IvwWarrantyDataAdapter Implements IDataAdapterFactory.GetvwWarrantyDataAdapter
            Return Hand(New vwWarrantyDataAdapter())
        End Function
        Public Function GetvwUsersDataAdapter() As IvwUsersDataAdapter Implements IDataAdapterFactory.GetvwUsersDataAdapter
            Return Hand(New vwUsersDataAdapter())
        End Function
        Public Function GetvwUserContactDataAdapter() As IvwUserContactDataAdapter Implements IDataAdapterFactory.GetvwUserContactDataAdapter
            Return Hand(New vwUserContactDataAdapter())
        End Function
        Public Function GetvwTradingNamesDataAdapter() As IvwTradingNamesDataAdapter Implements IDataAdapterFactory.GetvwTradingNamesDataAdapter
            Return Hand(New vwTradingNamesDataAdapter())
        End Function
        Public Function GetvwSuburbsDataAdapter() As IvwSuburbsDataAdapter Implements IDataAdapterFactory.GetvwSuburbsDataAdapter
            Return Hand(New vwSuburbsDataAdapter())
        End Function
        Public Function GetvwStatusDataAdapter() As IvwStatusDataAdapter Implements IDataAdapterFactory.GetvwStatusDataAdapter
            Return Hand(New vwStatusDataAdapter())
        End Function
        Public Function GetvwStatesDataAdapter() As IvwStatesDataAdapter Implements IDataAdapterFactory.GetvwStatesDataAdapter
            Return Hand(New vwStatesDataAdapter())
        End Function
        Public Function GetvwStageDataAdapter() As IvwStageDataAdapter Implements IDataAdapterFactory.GetvwStageDataAdapter
            Return Hand(New vwStageDataAdapter())
        End Function
        Public Function GetvwSectionByCodeDataAdapter() As IvwSectionByCodeDataAdapter Implements IDataAdapterFactory.GetvwSectionByCodeDataAdapter
            Return Hand(New vwSectionByCodeDataAdapter())
        End Function
        Public Function GetvwSaluteDataAdapter() As IvwSaluteDataAdapter Implements IDataAdapterFactory.GetvwSaluteDataAdapter
            Return Hand(New vwSaluteDataAdapter())
        End Function
        Public Function GetvwReportQuotePreviewDataAdapter() As IvwReportQuotePreviewDataAdapter Implements IDataAdapterFactory.GetvwReportQuotePreviewDataAdapter
            Return Hand(New vwReportQuotePreviewDataAdapter())
        End Function
        Public Function GetvwReferralDataAdapter() As IvwReferralDataAdapter Implements IDataAdapterFactory.GetvwReferralDataAdapter
            Return Hand(New vwReferralDataAdapter())
        End Function
        Public Function GetvwQuoteReportDataAdapter() As IvwQuoteReportDataAdapter Implements IDataAdapterFactory.GetvwQuoteReportDataAdapter
            Return Hand(New vwQuoteReportDataAdapter())
        End Function
        Public Function GetvwQuoteItemDataAdapter() As IvwQuoteItemDataAdapter Implements IDataAdapterFactory.GetvwQuoteItemDataAdapter
            Return Hand(New vwQuoteItemDataAdapter())
        End Function
        ''' <summary>
        ''' This name holds a second Get inside it. Substring(3) in the test strips only the first
        ''' three characters, so the expected class name still reads vwQuoteGetQuoteIDDataAdapter.
        ''' </summary>
        Public Function GetvwQuoteGetQuoteIDDataAdapter() As IvwQuoteGetQuoteIDDataAdapter Implements IDataAdapterFactory.GetvwQuoteGetQuoteIDDataAdapter
            Return Hand(New vwQuoteGetQuoteIDDataAdapter())
        End Function
        Public Function GetvwQuoteFollowupDataAdapter() As IvwQuoteFollowupDataAdapter Implements IDataAdapterFactory.GetvwQuoteFollowupDataAdapter
            Return Hand(New vwQuoteFollowupDataAdapter())
        End Function
        Public Function GetvwQuoteByQuoteIDDataAdapter() As IvwQuoteByQuoteIDDataAdapter Implements IDataAdapterFactory.GetvwQuoteByQuoteIDDataAdapter
            Return Hand(New vwQuoteByQuoteIDDataAdapter())
        End Function
        Public Function GetvwQuoteByEmployeeContactIDDataAdapter() As IvwQuoteByEmployeeContactIDDataAdapter Implements IDataAdapterFactory.GetvwQuoteByEmployeeContactIDDataAdapter
            Return Hand(New vwQuoteByEmployeeContactIDDataAdapter())
        End Function
        Public Function GetvwQuoteDataAdapter() As IvwQuoteDataAdapter Implements IDataAdapterFactory.GetvwQuoteDataAdapter
            Return Hand(New vwQuoteDataAdapter())
        End Function
        Public Function GetvwPostcodesDataAdapter() As IvwPostcodesDataAdapter Implements IDataAdapterFactory.GetvwPostcodesDataAdapter
            Return Hand(New vwPostcodesDataAdapter())
        End Function
        Public Function GetvwPaymentDataAdapter() As IvwPaymentDataAdapter Implements IDataAdapterFactory.GetvwPaymentDataAdapter
            Return Hand(New vwPaymentDataAdapter())
        End Function
        Public Function GetvwLicensesDataAdapter() As IvwLicensesDataAdapter Implements IDataAdapterFactory.GetvwLicensesDataAdapter
            Return Hand(New vwLicensesDataAdapter())
        End Function
        Public Function GetvwLeadTimeDataAdapter() As IvwLeadTimeDataAdapter Implements IDataAdapterFactory.GetvwLeadTimeDataAdapter
            Return Hand(New vwLeadTimeDataAdapter())
        End Function
        Public Function GetvwItemTypeDataAdapter() As IvwItemTypeDataAdapter Implements IDataAdapterFactory.GetvwItemTypeDataAdapter
            Return Hand(New vwItemTypeDataAdapter())
        End Function
        ''' <summary>
        ''' GetvwItemByItemCodeDataAdapter and GetvwItemDataAdapter share a prefix, but the test
        ''' compares the whole remaining name, so the two cannot be confused.
        ''' </summary>
        Public Function GetvwItemByItemCodeDataAdapter() As IvwItemByItemCodeDataAdapter Implements IDataAdapterFactory.GetvwItemByItemCodeDataAdapter
            Return Hand(New vwItemByItemCodeDataAdapter())
        End Function
        Public Function GetvwItemDataAdapter() As IvwItemDataAdapter Implements IDataAdapterFactory.GetvwItemDataAdapter
            Return Hand(New vwItemDataAdapter())
        End Function
        ''' <summary>
        ''' Here the inner Get follows vw directly. The expected class name is
        ''' vwGetSectionByQuoteIDDataAdapter, because only the leading Get of the method name is
        ''' removed.
        ''' </summary>
        Public Function GetvwGetSectionByQuoteIDDataAdapter() As IvwGetSectionByQuoteIDDataAdapter Implements IDataAdapterFactory.GetvwGetSectionByQuoteIDDataAdapter
            Return Hand(New vwGetSectionByQuoteIDDataAdapter())
        End Function
        Public Function GetvwGetQuoteItemBySectionIDDataAdapter() As IvwGetQuoteItemBySectionIDDataAdapter Implements IDataAdapterFactory.GetvwGetQuoteItemBySectionIDDataAdapter
            Return Hand(New vwGetQuoteItemBySectionIDDataAdapter())
        End Function
        Public Function GetvwDepartmentDataAdapter() As IvwDepartmentDataAdapter Implements IDataAdapterFactory.GetvwDepartmentDataAdapter
            Return Hand(New vwDepartmentDataAdapter())
        End Function
        Public Function GetvwDefaultsDataAdapter() As IvwDefaultsDataAdapter Implements IDataAdapterFactory.GetvwDefaultsDataAdapter
            Return Hand(New vwDefaultsDataAdapter())
        End Function
        Public Function GetvwCountriesDataAdapter() As IvwCountriesDataAdapter Implements IDataAdapterFactory.GetvwCountriesDataAdapter
            Return Hand(New vwCountriesDataAdapter())
        End Function
        Public Function GetvwContactsDataAdapter() As IvwContactsDataAdapter Implements IDataAdapterFactory.GetvwContactsDataAdapter
            Return Hand(New vwContactsDataAdapter())
        End Function
        Public Function GetvwConfigurationsDataAdapter() As IvwConfigurationsDataAdapter Implements IDataAdapterFactory.GetvwConfigurationsDataAdapter
            Return Hand(New vwConfigurationsDataAdapter())
        End Function
        Public Function GetvwCompanyTypesDataAdapter() As IvwCompanyTypesDataAdapter Implements IDataAdapterFactory.GetvwCompanyTypesDataAdapter
            Return Hand(New vwCompanyTypesDataAdapter())
        End Function
        Public Function GetvwCompanyInfoContactsDataAdapter() As IvwCompanyInfoContactsDataAdapter Implements IDataAdapterFactory.GetvwCompanyInfoContactsDataAdapter
            Return Hand(New vwCompanyInfoContactsDataAdapter())
        End Function
        Public Function GetvwCompaniesDataAdapter() As IvwCompaniesDataAdapter Implements IDataAdapterFactory.GetvwCompaniesDataAdapter
            Return Hand(New vwCompaniesDataAdapter())
        End Function
        Public Function GetvwAttachmentTypeDataAdapter() As IvwAttachmentTypeDataAdapter Implements IDataAdapterFactory.GetvwAttachmentTypeDataAdapter
            Return Hand(New vwAttachmentTypeDataAdapter())
        End Function
        Public Function GetvwAttachmentDataAdapter() As IvwAttachmentDataAdapter Implements IDataAdapterFactory.GetvwAttachmentDataAdapter
            Return Hand(New vwAttachmentDataAdapter())
        End Function
        Public Function GetvwAddressTypesDataAdapter() As IvwAddressTypesDataAdapter Implements IDataAdapterFactory.GetvwAddressTypesDataAdapter
            Return Hand(New vwAddressTypesDataAdapter())
        End Function
        Public Function GetvwAddressDataAdapter() As IvwAddressDataAdapter Implements IDataAdapterFactory.GetvwAddressDataAdapter
            Return Hand(New vwAddressDataAdapter())
        End Function
        Public Function GetvbQuoteItemByEverythingDataAdapter() As IvbQuoteItemByEverythingDataAdapter Implements IDataAdapterFactory.GetvbQuoteItemByEverythingDataAdapter
            Return Hand(New vbQuoteItemByEverythingDataAdapter())
        End Function
        Public Function GetsCompaniesDataAdapter() As IsCompaniesDataAdapter Implements IDataAdapterFactory.GetsCompaniesDataAdapter
            Return Hand(New sCompaniesDataAdapter())
        End Function
        Public Function GetsAttachmentDataAdapter() As IsAttachmentDataAdapter Implements IDataAdapterFactory.GetsAttachmentDataAdapter
            Return Hand(New sAttachmentDataAdapter())
        End Function
        ''' <summary>
        ''' Worked case for the name check: GetqvwGetQuoteIDDataAdapter minus its first three
        ''' characters is qvwGetQuoteIDDataAdapter, the exact class created here.
        ''' </summary>
        Public Function GetqvwGetQuoteIDDataAdapter() As IqvwGetQuoteIDDataAdapter Implements IDataAdapterFactory.GetqvwGetQuoteIDDataAdapter
            Return Hand(New qvwGetQuoteIDDataAdapter())
        End Function
    End Class

    <Fact>
    Public Sub FactoryHandsOutTheCallersProvidersAdapters()
        ' The closing assertion reads row 0 of xStatus, so this test expects the table to hold no
        ' status rows before its own insert.
        TestDatabase.Create()
        Dim own As New Provider()
        ' Everything checked below follows from this one assignment: the context and the static
        ' Get methods must both hand back what own produces.
        DataAdapterFactory.Provider = own
        ' Assert.Same demands that the context's DataAdapterFactory is the very object assigned,
        ' not a wrapper or a copy.
        Assert.Same(own, BusinessFrameworkContext.Instance.DataAdapterFactory)

        ' Every Get...DataAdapter forwards to the member of the same name on the provider.
        For Each method As MethodInfo In GetType(DataAdapterFactory).GetMethods(BindingFlags.Public Or BindingFlags.Static)
            ' Only public static members are listed here. StartsWith is case-sensitive, so
            ' accessor methods named get_… do not pass, while every Get…DataAdapter method does.
            If method.Name.StartsWith("Get") Then
                ' Invoke with Nothing as the target calls the static method. A Get method that
                ' needed arguments would throw here, because none are passed.
                Dim adapter As Object = method.Invoke(Nothing, Nothing)
                ' The returned adapter must be the same reference own just recorded. That proves
                ' the call was forwarded to the provider rather than answered by an adapter the
                ' factory built itself.
                Assert.Same(own.Last, adapter)
                ' Worked example: GetxStatusDataAdapter minus its first three characters is
                ' xStatusDataAdapter, which must equal the class name of the returned object. Each
                ' method must therefore forward to the provider member whose name matches.
                Assert.Equal(method.Name.Substring(3), adapter.GetType().Name)
            End If
        Next

        ' With own still installed, the adapters below come from the caller's provider. This
        ' checks that they really reach the database, not only that they are handed out.
        Dim ds As New xStatusDataSet()
        ' This AddxStatusRow overload takes the column value directly, unlike the NewxStatusRow
        ' path used in LookupPart1Tests.
        ds.xStatus.AddxStatusRow("Open")
        ' Two separate Get calls yield two separate adapters. The write through one is seen by the
        ' other only because both go through the database.
        DataAdapterFactory.GetxStatusDataAdapter().Update(ds)
        Dim read As New xStatusDataSet()
        ' The fill goes into a fresh data set, so the row compared can only have come from the
        ' database, not from ds.
        DataAdapterFactory.GetxStatusDataAdapter().Fill(read)
        ' Row 0 is the only row, the one just written, read back with its name intact.
        Assert.Equal("Open", read.xStatus(0).StatusName)
    End Sub
End Class
