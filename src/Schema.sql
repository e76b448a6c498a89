CREATE TABLE [xStatus] (
    [StatusID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [StatusName] VARCHAR(50) NOT NULL
);

CREATE TABLE [xConfigurations] (
    [ConfigurationKey] VARCHAR(50) NOT NULL PRIMARY KEY,
    [ConfigurationValue] VARCHAR(250) NOT NULL,
    [ConfigurationPC] VARCHAR(50) NULL
);

CREATE TABLE [xDefaults] (
    [DefaultID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [DefaultKey] VARCHAR(50) NOT NULL,
    [DefaultValue] VARCHAR(50) NOT NULL
);

CREATE TABLE [xLicenses] (
    [LicenseKey] VARCHAR(250) NOT NULL PRIMARY KEY,
    [LicenseValue] VARCHAR(250) NOT NULL,
    [LicenseDate] DATETIME NOT NULL
);

CREATE TABLE [xLicenseServer] (
    [LicenseServerKey] VARCHAR(250) NOT NULL PRIMARY KEY,
    [LicenseServerValue] VARCHAR(250) NOT NULL,
    [LicenseServerDate] DATETIME NOT NULL
);

CREATE TABLE [qSuccessPercentage] (
    [SuccessPercentageID] BIGINT NOT NULL PRIMARY KEY,
    [SuccessPercentageValue] SMALLINT NOT NULL
);

CREATE TABLE [xPrivileges] (
    [PrivilegeID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [PrivilegeDescription] VARCHAR(50) NOT NULL,
    [PrivilegeLevel] INT NULL
);

CREATE TABLE [xUsers] (
    [UserID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [UserName] VARCHAR(50) NOT NULL,
    [UserPassword] VARCHAR(50) NOT NULL,
    [UserIsActive] BIT NOT NULL,
    [PrivilegeID] BIGINT NOT NULL,
    CONSTRAINT [FK_xUsers_PrivilegeID] FOREIGN KEY ([PrivilegeID]) REFERENCES [xPrivileges] ([PrivilegeID])
);

CREATE TABLE [xErrorLogging] (
    [LogId] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [LogDescription] TEXT NOT NULL,
    [LogDate] DATETIME NULL,
    [LogUser] VARCHAR(50) NULL,
    [UserID] BIGINT NULL,
    CONSTRAINT [FK_xErrorLogging_UserID] FOREIGN KEY ([UserID]) REFERENCES [xUsers] ([UserID])
);

CREATE TABLE [xCompanyTypes] (
    [CompanyTypeID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [CompanyTypeName] VARCHAR(50) NOT NULL,
    [CompanyTypeShow] BIT NOT NULL
);

CREATE TABLE [xCompanies] (
    [CompanyID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [CompanyCode] VARCHAR(50) NOT NULL,
    [CompanyName] VARCHAR(50) NOT NULL,
    [CompanyABN] VARCHAR(50) NULL,
    [CompanyDate] DATETIME NULL,
    [CompanyIsActive] BIT NOT NULL,
    [CompanyNote] VARCHAR(50) NULL,
    [CompanyWebsite] VARCHAR(250) NULL,
    [CompanyTypeID] BIGINT NOT NULL,
    CONSTRAINT [FK_xCompanies_CompanyTypeID] FOREIGN KEY ([CompanyTypeID]) REFERENCES [xCompanyTypes] ([CompanyTypeID])
);

CREATE TABLE [xSalutation] (
    [SalutationID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [SalutationName] VARCHAR(50) NOT NULL
);

CREATE TABLE [xDepartment] (
    [DepartmentID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [DepartmentCode] VARCHAR(50) NOT NULL,
    [DepartmentName] VARCHAR(50) NOT NULL
);

CREATE TABLE [xContacts] (
    [ContactID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [ContactCode] VARCHAR(50) NOT NULL,
    [ContactPosition] VARCHAR(50) NULL,
    [ContactFirstName] VARCHAR(50) NOT NULL,
    [ContactLastName] VARCHAR(50) NOT NULL,
    [ContactInitials] VARCHAR(50) NULL,
    [ContactPhone1] VARCHAR(50) NULL,
    [ContactPhone2] VARCHAR(50) NULL,
    [ContactMobile] VARCHAR(50) NULL,
    [ContactFax] VARCHAR(50) NULL,
    [ContactEmail] VARCHAR(50) NULL,
    [ContactNote] VARCHAR(50) NULL,
    [ContactIsActive] BIT NOT NULL,
    [SalutationID] BIGINT NOT NULL,
    [CompanyID] BIGINT NOT NULL,
    [DepartmentID] BIGINT NOT NULL,
    [ContactPicture] IMAGE NULL,
    CONSTRAINT [FK_xContacts_SalutationID] FOREIGN KEY ([SalutationID]) REFERENCES [xSalutation] ([SalutationID]),
    CONSTRAINT [FK_xContacts_CompanyID] FOREIGN KEY ([CompanyID]) REFERENCES [xCompanies] ([CompanyID]),
    CONSTRAINT [FK_xContacts_DepartmentID] FOREIGN KEY ([DepartmentID]) REFERENCES [xDepartment] ([DepartmentID])
);

CREATE TABLE [qUserContact] (
    [UserContactID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [ContactID] BIGINT NOT NULL,
    [UserID] BIGINT NOT NULL,
    CONSTRAINT [FK_qUserContact_ContactID] FOREIGN KEY ([ContactID]) REFERENCES [xContacts] ([ContactID]),
    CONSTRAINT [FK_qUserContact_UserID] FOREIGN KEY ([UserID]) REFERENCES [xUsers] ([UserID])
);

CREATE TABLE [xAddressTypes] (
    [AddressTypeID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [AddressTypeName] VARCHAR(50) NOT NULL,
    [AddressTypeShow] BIT NOT NULL
);

CREATE TABLE [xSuburbs] (
    [SuburbID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [SuburbName] VARCHAR(50) NOT NULL
);

CREATE TABLE [xStates] (
    [StateID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [StateName] VARCHAR(50) NOT NULL
);

CREATE TABLE [xPostcodes] (
    [PostcodeID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [PostcodeNumber] VARCHAR(50) NOT NULL
);

CREATE TABLE [xCountries] (
    [CountryID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [CountryCode] VARCHAR(50) NOT NULL,
    [CountryName] VARCHAR(50) NOT NULL
);

CREATE TABLE [xAddresses] (
    [AddressID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [AddressLine1] VARCHAR(250) NOT NULL,
    [AddressLine2] VARCHAR(250) NOT NULL,
    [SuburbID] BIGINT NOT NULL,
    [StateID] BIGINT NOT NULL,
    [AddressTypeID] BIGINT NOT NULL,
    [PostcodeID] BIGINT NOT NULL,
    [CountryID] BIGINT NOT NULL,
    [CompanyID] BIGINT NOT NULL,
    CONSTRAINT [FK_xAddresses_SuburbID] FOREIGN KEY ([SuburbID]) REFERENCES [xSuburbs] ([SuburbID]),
    CONSTRAINT [FK_xAddresses_StateID] FOREIGN KEY ([StateID]) REFERENCES [xStates] ([StateID]),
    CONSTRAINT [FK_xAddresses_AddressTypeID] FOREIGN KEY ([AddressTypeID]) REFERENCES [xAddressTypes] ([AddressTypeID]),
    CONSTRAINT [FK_xAddresses_PostcodeID] FOREIGN KEY ([PostcodeID]) REFERENCES [xPostcodes] ([PostcodeID]),
    CONSTRAINT [FK_xAddresses_CountryID] FOREIGN KEY ([CountryID]) REFERENCES [xCountries] ([CountryID]),
    CONSTRAINT [FK_xAddresses_CompanyID] FOREIGN KEY ([CompanyID]) REFERENCES [xCompanies] ([CompanyID])
);

CREATE TABLE [xAttachmentType] (
    [AttachmentTypeID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [AttachmentTypeDescription] VARCHAR(50) NOT NULL
);

CREATE TABLE [xAttachment] (
    [AttachmentID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [ForeignID] SMALLINT NOT NULL,
    [AttachmentFileName] VARCHAR(250) NOT NULL,
    [AttachmentTypeID] BIGINT NOT NULL,
    CONSTRAINT [FK_xAttachment_AttachmentTypeID] FOREIGN KEY ([AttachmentTypeID]) REFERENCES [xAttachmentType] ([AttachmentTypeID])
);

CREATE TABLE [qItemType] (
    [ItemTypeID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [ItemTypeName] VARCHAR(50) NOT NULL
);

CREATE TABLE [qLeadTime] (
    [LeadTimeID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [LeadTimeDescription] VARCHAR(50) NOT NULL,
    [LeadTimeIsActive] BIT NOT NULL
);

CREATE TABLE [qWarranty] (
    [WarrantyID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [WarrantyDescription] VARCHAR(50) NOT NULL,
    [WarrantyIsActive] BIT NOT NULL
);

CREATE TABLE [qItem] (
    [ItemID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [ItemCode] VARCHAR(500) NOT NULL,
    [ItemDescription] VARCHAR(500) NOT NULL,
    [ItemPrice] DECIMAL(8,2) NULL,
    [ItemNote] VARCHAR(500) NULL,
    [ItemIsActive] BIT NOT NULL,
    [ItemIsTaxable] BIT NOT NULL,
    [CompanyID] BIGINT NOT NULL,
    [WarrantyID] BIGINT NOT NULL,
    [LeadTimeID] BIGINT NOT NULL,
    [ItemTypeID] BIGINT NULL,
    CONSTRAINT [FK_qItem_CompanyID] FOREIGN KEY ([CompanyID]) REFERENCES [xCompanies] ([CompanyID]),
    CONSTRAINT [FK_qItem_WarrantyID] FOREIGN KEY ([WarrantyID]) REFERENCES [qWarranty] ([WarrantyID]),
    CONSTRAINT [FK_qItem_LeadTimeID] FOREIGN KEY ([LeadTimeID]) REFERENCES [qLeadTime] ([LeadTimeID]),
    CONSTRAINT [FK_qItem_ItemTypeID] FOREIGN KEY ([ItemTypeID]) REFERENCES [qItemType] ([ItemTypeID])
);

CREATE TABLE [qStage] (
    [StageID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [StageDescription] VARCHAR(50) NOT NULL,
    [StageIsActive] BIT NOT NULL
);

CREATE TABLE [qReferral] (
    [ReferralID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [ReferralDescription] VARCHAR(50) NOT NULL,
    [ReferralIsActive] BIT NOT NULL
);

CREATE TABLE [qPayment] (
    [PaymentID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [PaymentDescription] VARCHAR(250) NOT NULL,
    [PaymentIsActive] BIT NOT NULL
);

CREATE TABLE [qTradingNames] (
    [TradingNameID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [TradingNameCode] VARCHAR(50) NOT NULL,
    [TradingNameDescription] VARCHAR(50) NOT NULL,
    [CompanyID] BIGINT NOT NULL,
    CONSTRAINT [FK_qTradingNames_CompanyID] FOREIGN KEY ([CompanyID]) REFERENCES [xCompanies] ([CompanyID])
);

CREATE TABLE [qQuote] (
    [QuoteID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [QuoteNo] VARCHAR(50) NOT NULL,
    [QuoteDescription] VARCHAR(500) NULL,
    [QuoteDateTime] DATETIME NOT NULL,
    [QuoteEstConversionDate] DATETIME NULL,
    [QuoteEstSuccessRate] SMALLINT NOT NULL,
    [QuoteActConversionDate] DATETIME NULL,
    [QuoteMessage] VARCHAR(1000) NULL,
    [QuoteColourLetterHead] BIT NOT NULL,
    [QuotePrintTermsConditions] BIT NOT NULL,
    [QuoteIsVerbal] BIT NOT NULL,
    [QuoteGST] DECIMAL(8,2) NULL,
    [QuoteFreight] DECIMAL(8,2) NULL,
    [QuoteProfIndemnity] VARCHAR(250) NULL,
    [QuoteCurrencyVariation] VARCHAR(250) NULL,
    [QuoteLostTo] VARCHAR(250) NULL,
    [QuoteIsActive] BIT NOT NULL,
    [StageID] BIGINT NOT NULL,
    [ReferralID] BIGINT NOT NULL,
    [PaymentID] BIGINT NOT NULL,
    [TradingNameID] BIGINT NOT NULL,
    [qQuoteCustomerCompanyCompanyID] BIGINT NOT NULL,
    [qCustomerContactContactID] BIGINT NOT NULL,
    [qEmployeeContactContactID] BIGINT NOT NULL,
    CONSTRAINT [FK_qQuote_StageID] FOREIGN KEY ([StageID]) REFERENCES [qStage] ([StageID]),
    CONSTRAINT [FK_qQuote_ReferralID] FOREIGN KEY ([ReferralID]) REFERENCES [qReferral] ([ReferralID]),
    CONSTRAINT [FK_qQuote_PaymentID] FOREIGN KEY ([PaymentID]) REFERENCES [qPayment] ([PaymentID]),
    CONSTRAINT [FK_qQuote_TradingNameID] FOREIGN KEY ([TradingNameID]) REFERENCES [qTradingNames] ([TradingNameID]),
    CONSTRAINT [FK_qQuote_qQuoteCustomerCompanyCompanyID] FOREIGN KEY ([qQuoteCustomerCompanyCompanyID]) REFERENCES [xCompanies] ([CompanyID]),
    CONSTRAINT [FK_qQuote_qCustomerContactContactID] FOREIGN KEY ([qCustomerContactContactID]) REFERENCES [xContacts] ([ContactID]),
    CONSTRAINT [FK_qQuote_qEmployeeContactContactID] FOREIGN KEY ([qEmployeeContactContactID]) REFERENCES [xContacts] ([ContactID])
);

CREATE TABLE [qQuoteFollowup] (
    [QuoteFollowupID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [QuoteFollowupDate] VARCHAR(50) NULL,
    [QuoteFollowupTime] VARCHAR(50) NULL,
    [QuoteFollowupNote] VARCHAR(50) NULL,
    [QuoteFollowupPerson] VARCHAR(50) NULL,
    [QuoteID] BIGINT NOT NULL,
    CONSTRAINT [FK_qQuoteFollowup_QuoteID] FOREIGN KEY ([QuoteID]) REFERENCES [qQuote] ([QuoteID])
);

CREATE TABLE [qQuoteSection] (
    [QuoteSectionID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [QuoteSectionCode] VARCHAR(50) NOT NULL,
    [QuoteSectionDesc] TEXT NOT NULL,
    [QuoteSectionSubTotal] DECIMAL(8,2) NULL
);

CREATE TABLE [qQuoteItem] (
    [QuoteItemID] BIGINT IDENTITY(1,1) PRIMARY KEY,
    [QuoteItemDescription] VARCHAR(500) NOT NULL,
    [QuoteItemPrice] DECIMAL(8,2) NOT NULL,
    [QuoteItemQty] INT NOT NULL,
    [ItemID] BIGINT NOT NULL,
    [QuoteSectionID] BIGINT NULL,
    [QuoteID] BIGINT NOT NULL,
    [qLeadLeadTimeID] BIGINT NULL,
    CONSTRAINT [FK_qQuoteItem_ItemID] FOREIGN KEY ([ItemID]) REFERENCES [qItem] ([ItemID]),
    CONSTRAINT [FK_qQuoteItem_QuoteSectionID] FOREIGN KEY ([QuoteSectionID]) REFERENCES [qQuoteSection] ([QuoteSectionID]),
    CONSTRAINT [FK_qQuoteItem_QuoteID] FOREIGN KEY ([QuoteID]) REFERENCES [qQuote] ([QuoteID]),
    CONSTRAINT [FK_qQuoteItem_qLeadLeadTimeID] FOREIGN KEY ([qLeadLeadTimeID]) REFERENCES [qLeadTime] ([LeadTimeID])
);
