'-------------------------------------------------------------------------------------
Public Class DataAdapterFactory

    ''' <summary>
    ''' This field is shared across the process and is Nothing until Provider is assigned. Every Get
    ''' method below reads it directly, so any call made before assignment throws
    ''' NullReferenceException.
    ''' </summary>
    Private Shared daFactory As IDataAdapterFactory

    ''' <summary>
    ''' Assign this at startup, before any adapter is requested.
    ''' BusinessFrameworkContext.DataAdapterFactory also returns this value, so it is Nothing until
    ''' this is set. Reassigning it changes the source for every later call. Adapters already handed
    ''' out keep referring to the old provider's objects.
    ''' </summary>
    Public Shared Property Provider() As IDataAdapterFactory
        Get
            ' The getter hands back the shared field as it is and never builds a default provider.
            ' Callers can test Provider Is Nothing before calling any Get method, which avoids the
            ' NullReferenceException those methods raise while the field is unset.
            Return daFactory
        End Get
        Set(ByVal Value As IDataAdapterFactory)
            ' The setter stores any value without a check, Nothing included. Assigning Nothing
            ' returns the class to its unset state, where every Get method fails again until a
            ' provider is assigned. The class has no instance state, so an instance made through
            ' its implicit parameterless constructor reads this same shared field.
            daFactory = Value
        End Set
    End Property

    '-------------------------------------------------------------------------------------
    Public Shared Function GetxErrorLoggingDataAdapter() As IxErrorLoggingDataAdapter
        ' Each method below only forwards to the method of the same name on Provider. It adds no
        ' caching, checks or error handling. Whether a call gives a fresh adapter or a shared one
        ' is up to the provider. A new adapter needs a matching member on IDataAdapterFactory,
        ' because the forwarding call is made through that interface and will not compile without
        ' it.
        GetxErrorLoggingDataAdapter = DataAdapterFactory.daFactory.GetxErrorLoggingDataAdapter()
    End Function
    ''' <summary>
    ''' Assigning to the function name sets the return value, and this assignment is the method's
    ''' only statement. The provider's result therefore comes back unchanged, including Nothing if
    ''' the provider returns Nothing. An exception thrown inside the provider reaches the caller
    ''' untouched, since nothing here catches it.
    ''' </summary>
    Public Shared Function GetsLogonDataAdapter() As IsLogonDataAdapter
        ' DataAdapterFactory.daFactory names the same shared field that an unqualified daFactory
        ' would. When no provider is set, the NullReferenceException is raised on this line of
        ' this class and not inside a provider. This helps tell an unset provider apart from a
        ' provider that fails on its own.
        GetsLogonDataAdapter = DataAdapterFactory.daFactory.GetsLogonDataAdapter()
    End Function
    ''' <summary>
    ''' GetxUsersDataAdapter, GetvwUsersDataAdapter and GetsLogonDataAdapter are separate members
    ''' with separate interfaces. Each is forwarded on its own.
    ''' </summary>
    Public Shared Function GetxUsersDataAdapter() As IxUsersDataAdapter
        ' The member on IDataAdapterFactory must return a type that converts to
        ' IxUsersDataAdapter. If the two declarations drift apart, this assignment is where the
        ' mismatch shows up, either when building or as a failed cast at run time, depending on
        ' Option Strict.
        GetxUsersDataAdapter = DataAdapterFactory.daFactory.GetxUsersDataAdapter()
    End Function
    ''' <summary>
    ''' The x-prefixed members run in descending name order, from GetxUsersDataAdapter down to
    ''' GetxAddressesDataAdapter, with GetxErrorLoggingDataAdapter and GetsLogonDataAdapter placed
    ''' above that run. Member order has no effect at run time. Keeping the order still makes a
    ''' member that lacks its counterpart easier to spot.
    ''' </summary>
    Public Shared Function GetxSuburbsDataAdapter() As IxSuburbsDataAdapter
        GetxSuburbsDataAdapter = DataAdapterFactory.daFactory.GetxSuburbsDataAdapter()
    End Function
    ''' <summary>
    ''' GetxStatusDataAdapter and GetxStatesDataAdapter differ by only a few letters and return
    ''' separate interfaces. The same near-match exists between GetvwStatusDataAdapter and
    ''' GetvwStatesDataAdapter, so check the declared return type when choosing one.
    ''' </summary>
    Public Shared Function GetxStatusDataAdapter() As IxStatusDataAdapter
        GetxStatusDataAdapter = DataAdapterFactory.daFactory.GetxStatusDataAdapter()
    End Function
    Public Shared Function GetxStatesDataAdapter() As IxStatesDataAdapter
        GetxStatesDataAdapter = DataAdapterFactory.daFactory.GetxStatesDataAdapter()
    End Function
    ''' <summary>
    ''' The vw-prefixed member for this data is GetvwSaluteDataAdapter, not
    ''' GetvwSalutationDataAdapter. A search for the x name will not find its vw counterpart.
    ''' </summary>
    Public Shared Function GetxSalutationDataAdapter() As IxSalutationDataAdapter
        GetxSalutationDataAdapter = DataAdapterFactory.daFactory.GetxSalutationDataAdapter()
    End Function
    Public Shared Function GetxPrivilegesDataAdapter() As IxPrivilegesDataAdapter
        GetxPrivilegesDataAdapter = DataAdapterFactory.daFactory.GetxPrivilegesDataAdapter()
    End Function
    Public Shared Function GetxPostcodesDataAdapter() As IxPostcodesDataAdapter
        GetxPostcodesDataAdapter = DataAdapterFactory.daFactory.GetxPostcodesDataAdapter()
    End Function
    ''' <summary>
    ''' GetxLicenseServerDataAdapter has no vw-prefixed counterpart in this class.
    ''' GetxLicensesDataAdapter, by contrast, pairs by name with GetvwLicensesDataAdapter.
    ''' </summary>
    Public Shared Function GetxLicenseServerDataAdapter() As IxLicenseServerDataAdapter
        GetxLicenseServerDataAdapter = DataAdapterFactory.daFactory.GetxLicenseServerDataAdapter()
    End Function
    Public Shared Function GetxLicensesDataAdapter() As IxLicensesDataAdapter
        GetxLicensesDataAdapter = DataAdapterFactory.daFactory.GetxLicensesDataAdapter()
    End Function
    Public Shared Function GetxDepartmentDataAdapter() As IxDepartmentDataAdapter
        GetxDepartmentDataAdapter = DataAdapterFactory.daFactory.GetxDepartmentDataAdapter()
    End Function
    Public Shared Function GetxDefaultsDataAdapter() As IxDefaultsDataAdapter
        GetxDefaultsDataAdapter = DataAdapterFactory.daFactory.GetxDefaultsDataAdapter()
    End Function
    Public Shared Function GetxCountriesDataAdapter() As IxCountriesDataAdapter
        GetxCountriesDataAdapter = DataAdapterFactory.daFactory.GetxCountriesDataAdapter()
    End Function
    ''' <summary>
    ''' Several members carry contact names but return distinct interfaces: GetxContactsDataAdapter,
    ''' GetvwContactsDataAdapter, GetvwCompanyInfoContactsDataAdapter, GetqUserContactDataAdapter
    ''' and GetvwUserContactDataAdapter. Here Contacts is plural, while the UserContact members use
    ''' the singular.
    ''' </summary>
    Public Shared Function GetxContactsDataAdapter() As IxContactsDataAdapter
        GetxContactsDataAdapter = DataAdapterFactory.daFactory.GetxContactsDataAdapter()
    End Function
    Public Shared Function GetxConfigurationsDataAdapter() As IxConfigurationsDataAdapter
        GetxConfigurationsDataAdapter = DataAdapterFactory.daFactory.GetxConfigurationsDataAdapter()
    End Function
    Public Shared Function GetxCompanyTypesDataAdapter() As IxCompanyTypesDataAdapter
        GetxCompanyTypesDataAdapter = DataAdapterFactory.daFactory.GetxCompanyTypesDataAdapter()
    End Function
    ''' <summary>
    ''' Companies has three members, each with its own interface: this one,
    ''' GetvwCompaniesDataAdapter and GetsCompaniesDataAdapter. None of them can stand in for
    ''' another.
    ''' </summary>
    Public Shared Function GetxCompaniesDataAdapter() As IxCompaniesDataAdapter
        GetxCompaniesDataAdapter = DataAdapterFactory.daFactory.GetxCompaniesDataAdapter()
    End Function
    Public Shared Function GetxAttachmentTypeDataAdapter() As IxAttachmentTypeDataAdapter
        GetxAttachmentTypeDataAdapter = DataAdapterFactory.daFactory.GetxAttachmentTypeDataAdapter()
    End Function
    ''' <summary>
    ''' Attachment likewise has x-, vw- and s-prefixed members: this one, GetvwAttachmentDataAdapter
    ''' and GetsAttachmentDataAdapter. GetxAttachmentTypeDataAdapter, just above, is a separate
    ''' member again.
    ''' </summary>
    Public Shared Function GetxAttachmentDataAdapter() As IxAttachmentDataAdapter
        GetxAttachmentDataAdapter = DataAdapterFactory.daFactory.GetxAttachmentDataAdapter()
    End Function
    Public Shared Function GetxAddressTypesDataAdapter() As IxAddressTypesDataAdapter
        GetxAddressTypesDataAdapter = DataAdapterFactory.daFactory.GetxAddressTypesDataAdapter()
    End Function
    ''' <summary>
    ''' This name is plural, but its vw-prefixed counterpart near the end of the class is
    ''' GetvwAddressDataAdapter, in the singular. AddressTypes, by contrast, is plural on both
    ''' sides.
    ''' </summary>
    Public Shared Function GetxAddressesDataAdapter() As IxAddressesDataAdapter
        GetxAddressesDataAdapter = DataAdapterFactory.daFactory.GetxAddressesDataAdapter()
    End Function
    ''' <summary>
    ''' The q-prefixed and vw-prefixed members for one name are distinct, for example
    ''' GetqQuoteDataAdapter and GetvwQuoteDataAdapter. They return different interfaces and are not
    ''' interchangeable.
    ''' </summary>
    Public Shared Function GetqWarrantyDataAdapter() As IqWarrantyDataAdapter
        ' The q-prefixed members also run in descending name order, from Warranty down to Item.
        ' Each of them except GetqQuoteSectionDataAdapter has a vw-prefixed member with the same
        ' remainder of the name.
        GetqWarrantyDataAdapter = DataAdapterFactory.daFactory.GetqWarrantyDataAdapter()
    End Function
    Public Shared Function GetqUserContactDataAdapter() As IqUserContactDataAdapter
        GetqUserContactDataAdapter = DataAdapterFactory.daFactory.GetqUserContactDataAdapter()
    End Function
    Public Shared Function GetqTradingNamesDataAdapter() As IqTradingNamesDataAdapter
        GetqTradingNamesDataAdapter = DataAdapterFactory.daFactory.GetqTradingNamesDataAdapter()
    End Function
    Public Shared Function GetqStageDataAdapter() As IqStageDataAdapter
        GetqStageDataAdapter = DataAdapterFactory.daFactory.GetqStageDataAdapter()
    End Function
    Public Shared Function GetqReferralDataAdapter() As IqReferralDataAdapter
        GetqReferralDataAdapter = DataAdapterFactory.daFactory.GetqReferralDataAdapter()
    End Function
    ''' <summary>
    ''' No GetvwQuoteSectionDataAdapter exists. The vw-prefixed members with Section in their names
    ''' are GetvwSectionByCodeDataAdapter and GetvwGetSectionByQuoteIDDataAdapter, and both return
    ''' interfaces different from this one.
    ''' </summary>
    Public Shared Function GetqQuoteSectionDataAdapter() As IqQuoteSectionDataAdapter
        GetqQuoteSectionDataAdapter = DataAdapterFactory.daFactory.GetqQuoteSectionDataAdapter()
    End Function
    ''' <summary>
    ''' QuoteItem appears in four separate members: this one, GetvwQuoteItemDataAdapter,
    ''' GetvwGetQuoteItemBySectionIDDataAdapter and GetvbQuoteItemByEverythingDataAdapter. Each
    ''' returns its own interface.
    ''' </summary>
    Public Shared Function GetqQuoteItemDataAdapter() As IqQuoteItemDataAdapter
        GetqQuoteItemDataAdapter = DataAdapterFactory.daFactory.GetqQuoteItemDataAdapter()
    End Function
    Public Shared Function GetqQuoteFollowupDataAdapter() As IqQuoteFollowupDataAdapter
        GetqQuoteFollowupDataAdapter = DataAdapterFactory.daFactory.GetqQuoteFollowupDataAdapter()
    End Function
    ''' <summary>
    ''' The plain Quote member sorts after QuoteSection, QuoteItem and QuoteFollowup, because a
    ''' shorter prefix falls last in descending order. Look below those three names when searching
    ''' for it.
    ''' </summary>
    Public Shared Function GetqQuoteDataAdapter() As IqQuoteDataAdapter
        GetqQuoteDataAdapter = DataAdapterFactory.daFactory.GetqQuoteDataAdapter()
    End Function
    Public Shared Function GetqPaymentDataAdapter() As IqPaymentDataAdapter
        GetqPaymentDataAdapter = DataAdapterFactory.daFactory.GetqPaymentDataAdapter()
    End Function
    Public Shared Function GetqLeadTimeDataAdapter() As IqLeadTimeDataAdapter
        GetqLeadTimeDataAdapter = DataAdapterFactory.daFactory.GetqLeadTimeDataAdapter()
    End Function
    Public Shared Function GetqItemTypeDataAdapter() As IqItemTypeDataAdapter
        GetqItemTypeDataAdapter = DataAdapterFactory.daFactory.GetqItemTypeDataAdapter()
    End Function
    Public Shared Function GetqItemDataAdapter() As IqItemDataAdapter
        GetqItemDataAdapter = DataAdapterFactory.daFactory.GetqItemDataAdapter()
    End Function
    ''' <summary>
    ''' The vw-prefixed members run in descending name order, from Warranty down to Address. The two
    ''' names that begin with Get after the prefix sort under G, between Item and Department, not
    ''' beside the Quote or Section members they mention.
    ''' </summary>
    Public Shared Function GetvwWarrantyDataAdapter() As IvwWarrantyDataAdapter
        GetvwWarrantyDataAdapter = DataAdapterFactory.daFactory.GetvwWarrantyDataAdapter()
    End Function
    Public Shared Function GetvwUsersDataAdapter() As IvwUsersDataAdapter
        GetvwUsersDataAdapter = DataAdapterFactory.daFactory.GetvwUsersDataAdapter()
    End Function
    Public Shared Function GetvwUserContactDataAdapter() As IvwUserContactDataAdapter
        GetvwUserContactDataAdapter = DataAdapterFactory.daFactory.GetvwUserContactDataAdapter()
    End Function
    Public Shared Function GetvwTradingNamesDataAdapter() As IvwTradingNamesDataAdapter
        GetvwTradingNamesDataAdapter = DataAdapterFactory.daFactory.GetvwTradingNamesDataAdapter()
    End Function
    Public Shared Function GetvwSuburbsDataAdapter() As IvwSuburbsDataAdapter
        GetvwSuburbsDataAdapter = DataAdapterFactory.daFactory.GetvwSuburbsDataAdapter()
    End Function
    Public Shared Function GetvwStatusDataAdapter() As IvwStatusDataAdapter
        GetvwStatusDataAdapter = DataAdapterFactory.daFactory.GetvwStatusDataAdapter()
    End Function
    Public Shared Function GetvwStatesDataAdapter() As IvwStatesDataAdapter
        GetvwStatesDataAdapter = DataAdapterFactory.daFactory.GetvwStatesDataAdapter()
    End Function
    Public Shared Function GetvwStageDataAdapter() As IvwStageDataAdapter
        GetvwStageDataAdapter = DataAdapterFactory.daFactory.GetvwStageDataAdapter()
    End Function
    ''' <summary>
    ''' SectionByCode puts Section first, while GetvwGetSectionByQuoteIDDataAdapter puts Get first.
    ''' Because of this, the two section members sit far apart in the listing.
    ''' </summary>
    Public Shared Function GetvwSectionByCodeDataAdapter() As IvwSectionByCodeDataAdapter
        GetvwSectionByCodeDataAdapter = DataAdapterFactory.daFactory.GetvwSectionByCodeDataAdapter()
    End Function
    Public Shared Function GetvwSaluteDataAdapter() As IvwSaluteDataAdapter
        GetvwSaluteDataAdapter = DataAdapterFactory.daFactory.GetvwSaluteDataAdapter()
    End Function
    ''' <summary>
    ''' GetvwReportQuotePreviewDataAdapter and GetvwQuoteReportDataAdapter, three members below,
    ''' both join Report and Quote in opposite order. They return different interfaces, and neither
    ''' has an x- or q-prefixed counterpart in this class.
    ''' </summary>
    Public Shared Function GetvwReportQuotePreviewDataAdapter() As IvwReportQuotePreviewDataAdapter
        GetvwReportQuotePreviewDataAdapter = DataAdapterFactory.daFactory.GetvwReportQuotePreviewDataAdapter()
    End Function
    Public Shared Function GetvwReferralDataAdapter() As IvwReferralDataAdapter
        GetvwReferralDataAdapter = DataAdapterFactory.daFactory.GetvwReferralDataAdapter()
    End Function
    Public Shared Function GetvwQuoteReportDataAdapter() As IvwQuoteReportDataAdapter
        GetvwQuoteReportDataAdapter = DataAdapterFactory.daFactory.GetvwQuoteReportDataAdapter()
    End Function
    Public Shared Function GetvwQuoteItemDataAdapter() As IvwQuoteItemDataAdapter
        GetvwQuoteItemDataAdapter = DataAdapterFactory.daFactory.GetvwQuoteItemDataAdapter()
    End Function
    ''' <summary>
    ''' This is not GetqvwGetQuoteIDDataAdapter or GetvwQuoteByQuoteIDDataAdapter. All three have
    ''' close names but return different interfaces.
    ''' </summary>
    Public Shared Function GetvwQuoteGetQuoteIDDataAdapter() As IvwQuoteGetQuoteIDDataAdapter
        GetvwQuoteGetQuoteIDDataAdapter = DataAdapterFactory.daFactory.GetvwQuoteGetQuoteIDDataAdapter()
    End Function
    Public Shared Function GetvwQuoteFollowupDataAdapter() As IvwQuoteFollowupDataAdapter
        GetvwQuoteFollowupDataAdapter = DataAdapterFactory.daFactory.GetvwQuoteFollowupDataAdapter()
    End Function
    ''' <summary>
    ''' This is separate from GetvwQuoteGetQuoteIDDataAdapter, though both names contain QuoteID.
    ''' </summary>
    Public Shared Function GetvwQuoteByQuoteIDDataAdapter() As IvwQuoteByQuoteIDDataAdapter
        GetvwQuoteByQuoteIDDataAdapter = DataAdapterFactory.daFactory.GetvwQuoteByQuoteIDDataAdapter()
    End Function
    ''' <summary>
    ''' This member is one of two vw-prefixed Quote members with By in the name, alongside
    ''' GetvwQuoteByQuoteIDDataAdapter. The names differ only in what follows By, so check the
    ''' suffix before choosing one.
    ''' </summary>
    Public Shared Function GetvwQuoteByEmployeeContactIDDataAdapter() As IvwQuoteByEmployeeContactIDDataAdapter
        GetvwQuoteByEmployeeContactIDDataAdapter = DataAdapterFactory.daFactory.GetvwQuoteByEmployeeContactIDDataAdapter()
    End Function
    ''' <summary>
    ''' GetvwQuoteDataAdapter is the plain member among the many vw-prefixed names that start with
    ''' Quote. Callers that need one of the others must call that member by its own name, since
    ''' nothing here routes between them.
    ''' </summary>
    Public Shared Function GetvwQuoteDataAdapter() As IvwQuoteDataAdapter
        GetvwQuoteDataAdapter = DataAdapterFactory.daFactory.GetvwQuoteDataAdapter()
    End Function
    Public Shared Function GetvwPostcodesDataAdapter() As IvwPostcodesDataAdapter
        GetvwPostcodesDataAdapter = DataAdapterFactory.daFactory.GetvwPostcodesDataAdapter()
    End Function
    Public Shared Function GetvwPaymentDataAdapter() As IvwPaymentDataAdapter
        GetvwPaymentDataAdapter = DataAdapterFactory.daFactory.GetvwPaymentDataAdapter()
    End Function
    Public Shared Function GetvwLicensesDataAdapter() As IvwLicensesDataAdapter
        GetvwLicensesDataAdapter = DataAdapterFactory.daFactory.GetvwLicensesDataAdapter()
    End Function
    ''' <summary>
    ''' GetvwLeadTimeDataAdapter pairs by name with GetqLeadTimeDataAdapter. As with every pair
    ''' here, the provider decides what each returns, and this class treats them as unrelated calls.
    ''' </summary>
    Public Shared Function GetvwLeadTimeDataAdapter() As IvwLeadTimeDataAdapter
        GetvwLeadTimeDataAdapter = DataAdapterFactory.daFactory.GetvwLeadTimeDataAdapter()
    End Function
    Public Shared Function GetvwItemTypeDataAdapter() As IvwItemTypeDataAdapter
        GetvwItemTypeDataAdapter = DataAdapterFactory.daFactory.GetvwItemTypeDataAdapter()
    End Function
    ''' <summary>
    ''' This is separate from GetvwItemDataAdapter and returns a different interface.
    ''' </summary>
    Public Shared Function GetvwItemByItemCodeDataAdapter() As IvwItemByItemCodeDataAdapter
        GetvwItemByItemCodeDataAdapter = DataAdapterFactory.daFactory.GetvwItemByItemCodeDataAdapter()
    End Function
    Public Shared Function GetvwItemDataAdapter() As IvwItemDataAdapter
        GetvwItemDataAdapter = DataAdapterFactory.daFactory.GetvwItemDataAdapter()
    End Function
    ''' <summary>
    ''' This is separate from GetvwSectionByCodeDataAdapter and from GetqQuoteSectionDataAdapter.
    ''' </summary>
    Public Shared Function GetvwGetSectionByQuoteIDDataAdapter() As IvwGetSectionByQuoteIDDataAdapter
        GetvwGetSectionByQuoteIDDataAdapter = DataAdapterFactory.daFactory.GetvwGetSectionByQuoteIDDataAdapter()
    End Function
    ''' <summary>
    ''' The name holds Get twice. The inner Get is part of the adapter's own name and does not stand
    ''' for a second call: this method makes exactly one call on the provider.
    ''' </summary>
    Public Shared Function GetvwGetQuoteItemBySectionIDDataAdapter() As IvwGetQuoteItemBySectionIDDataAdapter
        GetvwGetQuoteItemBySectionIDDataAdapter = DataAdapterFactory.daFactory.GetvwGetQuoteItemBySectionIDDataAdapter()
    End Function
    Public Shared Function GetvwDepartmentDataAdapter() As IvwDepartmentDataAdapter
        GetvwDepartmentDataAdapter = DataAdapterFactory.daFactory.GetvwDepartmentDataAdapter()
    End Function
    Public Shared Function GetvwDefaultsDataAdapter() As IvwDefaultsDataAdapter
        GetvwDefaultsDataAdapter = DataAdapterFactory.daFactory.GetvwDefaultsDataAdapter()
    End Function
    Public Shared Function GetvwCountriesDataAdapter() As IvwCountriesDataAdapter
        GetvwCountriesDataAdapter = DataAdapterFactory.daFactory.GetvwCountriesDataAdapter()
    End Function
    Public Shared Function GetvwContactsDataAdapter() As IvwContactsDataAdapter
        GetvwContactsDataAdapter = DataAdapterFactory.daFactory.GetvwContactsDataAdapter()
    End Function
    Public Shared Function GetvwConfigurationsDataAdapter() As IvwConfigurationsDataAdapter
        GetvwConfigurationsDataAdapter = DataAdapterFactory.daFactory.GetvwConfigurationsDataAdapter()
    End Function
    Public Shared Function GetvwCompanyTypesDataAdapter() As IvwCompanyTypesDataAdapter
        GetvwCompanyTypesDataAdapter = DataAdapterFactory.daFactory.GetvwCompanyTypesDataAdapter()
    End Function
    ''' <summary>
    ''' GetvwCompanyInfoContactsDataAdapter has no x-, q- or s-prefixed counterpart. It is also
    ''' separate from GetvwCompaniesDataAdapter and GetvwContactsDataAdapter, though it shares words
    ''' with both.
    ''' </summary>
    Public Shared Function GetvwCompanyInfoContactsDataAdapter() As IvwCompanyInfoContactsDataAdapter
        GetvwCompanyInfoContactsDataAdapter = DataAdapterFactory.daFactory.GetvwCompanyInfoContactsDataAdapter()
    End Function
    Public Shared Function GetvwCompaniesDataAdapter() As IvwCompaniesDataAdapter
        GetvwCompaniesDataAdapter = DataAdapterFactory.daFactory.GetvwCompaniesDataAdapter()
    End Function
    Public Shared Function GetvwAttachmentTypeDataAdapter() As IvwAttachmentTypeDataAdapter
        GetvwAttachmentTypeDataAdapter = DataAdapterFactory.daFactory.GetvwAttachmentTypeDataAdapter()
    End Function
    Public Shared Function GetvwAttachmentDataAdapter() As IvwAttachmentDataAdapter
        GetvwAttachmentDataAdapter = DataAdapterFactory.daFactory.GetvwAttachmentDataAdapter()
    End Function
    Public Shared Function GetvwAddressTypesDataAdapter() As IvwAddressTypesDataAdapter
        GetvwAddressTypesDataAdapter = DataAdapterFactory.daFactory.GetvwAddressTypesDataAdapter()
    End Function
    ''' <summary>
    ''' This is the singular counterpart of GetxAddressesDataAdapter and the last vw-prefixed
    ''' member. A new vw member whose name sorts after Address in descending order would go above
    ''' it.
    ''' </summary>
    Public Shared Function GetvwAddressDataAdapter() As IvwAddressDataAdapter
        GetvwAddressDataAdapter = DataAdapterFactory.daFactory.GetvwAddressDataAdapter()
    End Function
    ''' <summary>
    ''' This is the only vb-prefixed member. It is separate from GetvwQuoteItemDataAdapter and
    ''' GetvwGetQuoteItemBySectionIDDataAdapter.
    ''' </summary>
    Public Shared Function GetvbQuoteItemByEverythingDataAdapter() As IvbQuoteItemByEverythingDataAdapter
        GetvbQuoteItemByEverythingDataAdapter = DataAdapterFactory.daFactory.GetvbQuoteItemByEverythingDataAdapter()
    End Function
    ''' <summary>
    ''' The s-prefixed members are distinct from the x- and vw-prefixed ones of similar name, such
    ''' as GetxCompaniesDataAdapter and GetvwCompaniesDataAdapter.
    ''' </summary>
    Public Shared Function GetsCompaniesDataAdapter() As IsCompaniesDataAdapter
        GetsCompaniesDataAdapter = DataAdapterFactory.daFactory.GetsCompaniesDataAdapter()
    End Function
    Public Shared Function GetsAttachmentDataAdapter() As IsAttachmentDataAdapter
        ' There are three s-prefixed members: this one, GetsCompaniesDataAdapter just above, and
        ' GetsLogonDataAdapter near the top of the class. GetsLogonDataAdapter sits apart from the
        ' other two, so a search by prefix order alone will miss it.
        GetsAttachmentDataAdapter = DataAdapterFactory.daFactory.GetsAttachmentDataAdapter()
    End Function
    ''' <summary>
    ''' This is separate from GetvwQuoteGetQuoteIDDataAdapter. The names differ only in prefix
    ''' order.
    ''' </summary>
    Public Shared Function GetqvwGetQuoteIDDataAdapter() As IqvwGetQuoteIDDataAdapter
        ' This member's prefix joins q and vw, so it belongs to neither descending run above and
        ' is placed at the end. Like every other member, it reads the shared field directly and
        ' fails the same way while Provider is unset.
        GetqvwGetQuoteIDDataAdapter = DataAdapterFactory.daFactory.GetqvwGetQuoteIDDataAdapter()
    End Function
    '-------------------------------------------------------------------------------------
End Class
