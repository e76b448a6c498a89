' Hands out every data adapter through an interface-typed getter, so code holding an
' IDataAdapterFactory never names a concrete adapter class. Each getter takes no arguments, and
' whether it returns a new or a reused object is left to the implementing class. The returned
' contracts come in two shapes. The q-prefixed ones pair Update with fills keyed by Long IDs. The
' vw-, s- and vb-prefixed ones have no Update; instead they add a String Filter property beside
' fills into a typed or plain DataSet.
Option Strict On 
Option Explicit On 

Imports DeKlarit.Framework.Core.DataAccess

''' <summary>
''' Interface for the factory that creates all DataAdapters.
''' </summary>
Public Interface IDataAdapterFactory

   ''' <summary>
   ''' The x-prefixed getters sit beside q- and vw-prefixed getters with matching stems, such as
   ''' xSuburbs and vwSuburbs. Since no getter takes a parameter, a caller picks the family by which
   ''' getter it calls.
   ''' </summary>
   Function GetxErrorLoggingDataAdapter() As IxErrorLoggingDataAdapter
   ''' <summary>
   ''' IsLogonDataAdapter narrows only by name, password and active flag together; it declares no
   ''' overload that filters by name alone.
   ''' </summary>
   Function GetsLogonDataAdapter() As IsLogonDataAdapter

   Function GetxUsersDataAdapter() As IxUsersDataAdapter

   Function GetxSuburbsDataAdapter() As IxSuburbsDataAdapter
   Function GetxStatusDataAdapter() As IxStatusDataAdapter
   Function GetxStatesDataAdapter() As IxStatesDataAdapter
   Function GetxSalutationDataAdapter() As IxSalutationDataAdapter
   Function GetxPrivilegesDataAdapter() As IxPrivilegesDataAdapter
   Function GetxPostcodesDataAdapter() As IxPostcodesDataAdapter
   Function GetxLicenseServerDataAdapter() As IxLicenseServerDataAdapter
   Function GetxLicensesDataAdapter() As IxLicensesDataAdapter
   Function GetxDepartmentDataAdapter() As IxDepartmentDataAdapter
   Function GetxDefaultsDataAdapter() As IxDefaultsDataAdapter
   Function GetxCountriesDataAdapter() As IxCountriesDataAdapter
   Function GetxContactsDataAdapter() As IxContactsDataAdapter
   Function GetxConfigurationsDataAdapter() As IxConfigurationsDataAdapter
   Function GetxCompanyTypesDataAdapter() As IxCompanyTypesDataAdapter
   Function GetxCompaniesDataAdapter() As IxCompaniesDataAdapter
   Function GetxAttachmentTypeDataAdapter() As IxAttachmentTypeDataAdapter
   Function GetxAttachmentDataAdapter() As IxAttachmentDataAdapter
   Function GetxAddressTypesDataAdapter() As IxAddressTypesDataAdapter
   Function GetxAddressesDataAdapter() As IxAddressesDataAdapter
   ''' <summary>
   ''' The getters from here to GetqItemDataAdapter return contracts that declare Update(DataSet),
   ''' so these are the ones to use when a caller must hand a changed dataset back.
   ''' </summary>
   Function GetqWarrantyDataAdapter() As IqWarrantyDataAdapter
   Function GetqUserContactDataAdapter() As IqUserContactDataAdapter
   Function GetqTradingNamesDataAdapter() As IqTradingNamesDataAdapter
   Function GetqStageDataAdapter() As IqStageDataAdapter
   Function GetqReferralDataAdapter() As IqReferralDataAdapter
   Function GetqQuoteSectionDataAdapter() As IqQuoteSectionDataAdapter
   Function GetqQuoteItemDataAdapter() As IqQuoteItemDataAdapter
   Function GetqQuoteFollowupDataAdapter() As IqQuoteFollowupDataAdapter
   Function GetqQuoteDataAdapter() As IqQuoteDataAdapter
   Function GetqPaymentDataAdapter() As IqPaymentDataAdapter
   Function GetqLeadTimeDataAdapter() As IqLeadTimeDataAdapter
   Function GetqItemTypeDataAdapter() As IqItemTypeDataAdapter
   Function GetqItemDataAdapter() As IqItemDataAdapter
   ''' <summary>
   ''' The vw-prefixed contracts from here to GetvwAddressDataAdapter declare no Update method, so
   ''' nothing can be written back through the returned interface. Their filtered fills take typed
   ''' search values ahead of startRow and maxRows.
   ''' </summary>
   Function GetvwWarrantyDataAdapter() As IvwWarrantyDataAdapter
   Function GetvwUsersDataAdapter() As IvwUsersDataAdapter
   Function GetvwUserContactDataAdapter() As IvwUserContactDataAdapter
   Function GetvwTradingNamesDataAdapter() As IvwTradingNamesDataAdapter
   Function GetvwSuburbsDataAdapter() As IvwSuburbsDataAdapter
   Function GetvwStatusDataAdapter() As IvwStatusDataAdapter
   Function GetvwStatesDataAdapter() As IvwStatesDataAdapter
   Function GetvwStageDataAdapter() As IvwStageDataAdapter
   Function GetvwSectionByCodeDataAdapter() As IvwSectionByCodeDataAdapter
   Function GetvwSaluteDataAdapter() As IvwSaluteDataAdapter
   Function GetvwReportQuotePreviewDataAdapter() As IvwReportQuotePreviewDataAdapter
   Function GetvwReferralDataAdapter() As IvwReferralDataAdapter
   Function GetvwQuoteReportDataAdapter() As IvwQuoteReportDataAdapter
   Function GetvwQuoteItemDataAdapter() As IvwQuoteItemDataAdapter
   ''' <summary>
   ''' This returns a different contract from GetqvwGetQuoteIDDataAdapter: it filters by a date
   ''' range. Their dataset types differ, so one cannot stand in for the
   ''' other.
   ''' </summary>
   Function GetvwQuoteGetQuoteIDDataAdapter() As IvwQuoteGetQuoteIDDataAdapter
   Function GetvwQuoteFollowupDataAdapter() As IvwQuoteFollowupDataAdapter
   Function GetvwQuoteByQuoteIDDataAdapter() As IvwQuoteByQuoteIDDataAdapter
   Function GetvwQuoteByEmployeeContactIDDataAdapter() As IvwQuoteByEmployeeContactIDDataAdapter
   Function GetvwQuoteDataAdapter() As IvwQuoteDataAdapter
   Function GetvwPostcodesDataAdapter() As IvwPostcodesDataAdapter
   Function GetvwPaymentDataAdapter() As IvwPaymentDataAdapter
   Function GetvwLicensesDataAdapter() As IvwLicensesDataAdapter
   Function GetvwLeadTimeDataAdapter() As IvwLeadTimeDataAdapter
   Function GetvwItemTypeDataAdapter() As IvwItemTypeDataAdapter
   Function GetvwItemByItemCodeDataAdapter() As IvwItemByItemCodeDataAdapter
   Function GetvwItemDataAdapter() As IvwItemDataAdapter
   Function GetvwGetSectionByQuoteIDDataAdapter() As IvwGetSectionByQuoteIDDataAdapter
   Function GetvwGetQuoteItemBySectionIDDataAdapter() As IvwGetQuoteItemBySectionIDDataAdapter
   Function GetvwDepartmentDataAdapter() As IvwDepartmentDataAdapter
   Function GetvwDefaultsDataAdapter() As IvwDefaultsDataAdapter
   Function GetvwCountriesDataAdapter() As IvwCountriesDataAdapter
   Function GetvwContactsDataAdapter() As IvwContactsDataAdapter
   Function GetvwConfigurationsDataAdapter() As IvwConfigurationsDataAdapter
   Function GetvwCompanyTypesDataAdapter() As IvwCompanyTypesDataAdapter
   Function GetvwCompanyInfoContactsDataAdapter() As IvwCompanyInfoContactsDataAdapter
   Function GetvwCompaniesDataAdapter() As IvwCompaniesDataAdapter
   Function GetvwAttachmentTypeDataAdapter() As IvwAttachmentTypeDataAdapter
   Function GetvwAttachmentDataAdapter() As IvwAttachmentDataAdapter
   Function GetvwAddressTypesDataAdapter() As IvwAddressTypesDataAdapter
   Function GetvwAddressDataAdapter() As IvwAddressDataAdapter
   ''' <summary>
   ''' IvbQuoteItemByEverythingDataAdapter declares no filter parameters at all; its count, fills
   ''' and pages are unparameterised, and Filter is its only other member.
   ''' </summary>
   Function GetvbQuoteItemByEverythingDataAdapter() As IvbQuoteItemByEverythingDataAdapter
   ''' <summary>
   ''' The s-prefixed contracts share the vw shape of Fill, FillPage, GetRecordCount and Filter, and
   ''' differ in dataset type and filter parameters.
   ''' </summary>
   Function GetsCompaniesDataAdapter() As IsCompaniesDataAdapter
   Function GetsAttachmentDataAdapter() As IsAttachmentDataAdapter
   ''' <summary>
   ''' IqvwGetQuoteIDDataAdapter takes strQuoteNo and blnIsActive and fills a qvwGetQuoteIDDataSet.
   ''' Moving a caller between this getter and the vw one above therefore changes both the dataset
   ''' it passes and its filter arguments.
   ''' </summary>
   Function GetqvwGetQuoteIDDataAdapter() As IqvwGetQuoteIDDataAdapter

End Interface
