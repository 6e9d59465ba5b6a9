-- Contract Registry database (MariaDB), standing in for the SQL Server database of the module and of the host program.
-- Only the tables and columns that the module and the stand-ins in stubs/ read or write.
-- Loaded by tools/db.sh into an empty database (utf8mb4).
--
-- Conventions
--   identity -> INT AUTO_INCREMENT PRIMARY KEY; bit -> BOOLEAN; money/decimal -> DECIMAL(19,4);
--   nvarchar(n) -> VARCHAR(n), nvarchar(max) -> TEXT; varbinary(max)/image -> LONGBLOB; uniqueidentifier -> CHAR(36).
--   SQL Server rowversion `timestamp` -> BINARY(8) set by BEFORE INSERT/UPDATE triggers from the sequence
--   RowVersionSeq (big-endian, so byte[] and string comparison order follow the write order).
--
-- Values the database assigns (read back by the adapters' "SELECT ... WHERE Id = SCOPE_IDENTITY()"):
--   * Avatar: inserting a Contract, ContractFile or Product whose AvatarId is NULL (or 0) creates an Avatar row
--     (TableType 6 contract, 8301 contract file (Locals.TableType.CONTRACT_FILE), 8 product) and stores its Id in AvatarId (BEFORE INSERT triggers).
--     Deleting the Avatar deletes the owner row and everything hanging on it (ON DELETE CASCADE).
--   * Contract.OrdinalNumber: when inserted as NULL or 0, ContractFile.CurrentCounter of the contract's file is
--     raised by one and becomes the OrdinalNumber.
--   * Contract.VoucherNum: when the file has IsGeneratedVoucher = 1, the trigger formats it with
--     VoucherNumFormat() from the ContractSetting row (the lowest Id) and the file's VoucherSign; otherwise the
--     given value stays.
--
-- VoucherNumFormat(format, counter, digits, sepFirst, sepLast, year, sign); the counter is zero-padded to digits,
-- a year of 0 is left out together with the separator before it:
--   1: Sign SepFirst Counter SepLast Year   (SZ-001/2015)
--   2: Year SepFirst Sign SepLast Counter   (2015-SZ/001)
--   3: Sign SepFirst Year SepLast Counter   (SZ-2015/001)
--   4: Counter SepFirst Sign SepLast Year   (001-SZ/2015)
--   other values: as 1.
--
-- Host rights (the ContoUser stand-in reads them): UserRight(UserId, RightKind, RightKey)
--   RightKind 1 = access right, RightKey "830.<ContractFileId>"  (ContoUser.HasAccessRight)
--   RightKind 2 = detail right, RightKey the data space name, "ContractRegistry" (ContoUser.HasDetailRight)
--
-- Seeded ids: users 1 "Kovács Anna", 2 "Nagy Béla"; contract files 1 "Általános szerződések" (sign SZ, generated),
-- 2 "Archív szerződések" (archive); partner 1 with addresses; tax years 1 = current year, 2 = next year;
-- invoice files 1 (current year), 2 (next year); SystemProfile language 'HU', currency 'HUF'; taxes 1..4; payments 1..2; currencies HUF, EUR.

SET NAMES utf8mb4;

CREATE SEQUENCE RowVersionSeq START WITH 1 INCREMENT BY 1;

-- ---------------------------------------------------------------------------------------------------------------
-- Host tables
-- ---------------------------------------------------------------------------------------------------------------

-- Host users. ContoUser stand-in; ContractDialog/Settings/ContractTodoDialog/ShowContractLog DataSets (ContoUser lookups);
-- ContarctBrowser (FullName of the responsible user).
CREATE TABLE ContoUser (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    LoginName VARCHAR(50) NOT NULL,
    FullName VARCHAR(100) NOT NULL
);

-- Host rights (shape chosen here, see the head comment). ContoUser stand-in (HasAccessRight, HasDetailRight).
CREATE TABLE UserRight (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    UserId INT NOT NULL,
    RightKind INT NOT NULL,
    RightKey VARCHAR(100) NOT NULL,
    UNIQUE KEY UX_UserRight (UserId, RightKind, RightKey),
    FOREIGN KEY (UserId) REFERENCES ContoUser (Id) ON DELETE CASCADE
);

-- Host objects that other data hangs on (change log, attachments, extra data, messages).
-- Every DELETE FROM Avatar (ContarctBrowser, ContractFileBrowser, WorksheetProductBrowser) relies on the cascades.
CREATE TABLE Avatar (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    TableType INT NULL
);

-- Host change log (ChangeLog stand-in: MakeRecordChangeLog/StoreRecordChangeLog/StoreTableChangeLog/ShowRecordChangeLog/
-- ShowTableChangeLog). Record logs are keyed by AvatarId, table logs by TableType.
CREATE TABLE ChangeLog (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    AvatarId INT NULL,
    TableType INT NULL,
    UserId INT NOT NULL,
    LogDate DATETIME NOT NULL,
    LogText TEXT NOT NULL,
    KEY IX_ChangeLog_Avatar (AvatarId),
    KEY IX_ChangeLog_TableType (TableType)
);

-- Module parameters stored as XML (SettingsDataSet, ContractTextDialogDataSet, ContractReportDialogDataSet PluginParam;
-- PluginParam.ReadXml). The module creates its rows itself.
CREATE TABLE PluginParam (
    Id CHAR(36) NOT NULL PRIMARY KEY,
    Value LONGTEXT NOT NULL
);

-- System-wide host settings (Name, Value). SystemProfile.GetValueAsString stand-in: "Data.Language.Default"
-- (InvoiceGeneratingBrowser, WorksheetProductBrowser, ContractReportDialog), "Data.Currency.Default".
CREATE TABLE SystemProfile (
    Name VARCHAR(100) NOT NULL PRIMARY KEY,
    Value VARCHAR(200) NULL
);

-- Tax years (EndDate is the last day at midnight). TaxYear stand-in (Load(date): StartDate <= date <= EndDate);
-- ContractFileFormDataSet TaxYear.
CREATE TABLE TaxYear (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(50) NOT NULL,
    StartDate DATETIME NOT NULL,
    EndDate DATETIME NOT NULL
);

-- Currencies. ContractInvoicingFormDataSet Currency; InvoiceFileCurrency; Invoice.
CREATE TABLE Currency (
    Id VARCHAR(3) NOT NULL PRIMARY KEY,
    Name VARCHAR(50) NOT NULL
);

-- Taxes (VAT rates). ContractInvoicingFormDataSet Tax (in force on a date), InvoiceGeneratingBrowserDataSet Tax (Rate),
-- WorksheetProductBrowserDataSet Product (TaxRate).
CREATE TABLE Tax (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ShortName VARCHAR(20) NOT NULL,
    Rate DECIMAL(19,4) NOT NULL,
    ValidFrom DATETIME NOT NULL,
    ValidTo DATETIME NULL
);

-- Payment methods. ContractInvoicingFormDataSet Payment (Name), InvoiceGeneratingBrowserDataSet Payment (Prompt days).
CREATE TABLE Payment (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(50) NOT NULL,
    Prompt INT NOT NULL DEFAULT 0
);

-- Partners. PartnerEdit/partner pickers; ContarctBrowser/ContractBlog/ContractDialog/DataMining/Passing (PartnerName);
-- ContractDialogDataSet PartnerAddress (Real*); InvoiceGeneratingBrowserDataSet Partner; ShowContractRelationBrowser;
-- ContractReportDialogDataSet PartnerFirmAddress.
CREATE TABLE Partner (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(200) NOT NULL,
    RealZip VARCHAR(20) NULL,
    RealCity VARCHAR(100) NULL,
    RealStreet VARCHAR(200) NULL,
    PostZip VARCHAR(20) NULL,
    PostCity VARCHAR(100) NULL,
    PostStreet VARCHAR(200) NULL
);

-- Partner contacts. ContractDialogDataSet ContractContact (ContactId, PhoneValue/EmailValue/MobilValue); PackageActionForm.
CREATE TABLE PartnerContact (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    PartnerId INT NOT NULL,
    Name VARCHAR(100) NOT NULL,
    Phone VARCHAR(50) NULL,
    Email VARCHAR(100) NULL,
    Mobil VARCHAR(50) NULL,
    FOREIGN KEY (PartnerId) REFERENCES Partner (Id) ON DELETE CASCADE
);

-- Client-number identifier types. SettingsDataSet ClientNo; ClientNoFormHandler; ContractSetting.ClientNoId.
CREATE TABLE ClientNo (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(100) NOT NULL
);

-- A partner's client numbers per identifier type. ContractDialogDataSet PartnerAddress (ClientNo by @ClientNoId).
CREATE TABLE PartnerClientNo (
    PartnerId INT NOT NULL,
    ClientNoId INT NOT NULL,
    Value VARCHAR(100) NOT NULL,
    PRIMARY KEY (PartnerId, ClientNoId),
    FOREIGN KEY (PartnerId) REFERENCES Partner (Id) ON DELETE CASCADE,
    FOREIGN KEY (ClientNoId) REFERENCES ClientNo (Id) ON DELETE CASCADE
);

-- The own firm (the "firm" side of the printed contract). ContractReportDialogDataSet PartnerFirmAddress.
CREATE TABLE Firm (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(200) NOT NULL,
    Zip VARCHAR(20) NULL,
    City VARCHAR(100) NULL,
    Street VARCHAR(200) NULL
);

-- Projects. ContractDialog ProjectEdit / project browser stand-in; Contract.ProjectId.
CREATE TABLE Project (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(200) NOT NULL
);

-- Extra-data (custom field) categories. ContractFileFormDataSet ExtraDataCategory, ContractFileBrowserDataSet (CategoryName),
-- ExtraDataControl; ContractFile.ExtraDataCategoryId.
CREATE TABLE ExtraDataCategory (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(100) NOT NULL
);

-- Extra-data fields of a category. ExtraDataControl stand-in; ContractReportDialogDataSet ContractExtraData.
CREATE TABLE ExtraDataField (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    CategoryId INT NOT NULL,
    Name VARCHAR(100) NOT NULL,
    OrderNo INT NOT NULL DEFAULT 0,
    FOREIGN KEY (CategoryId) REFERENCES ExtraDataCategory (Id) ON DELETE CASCADE
);

-- Extra-data values per avatar. ExtraDataControl.LoadData/SaveData; ContractReportDialogDataSet ContractExtraData.
CREATE TABLE ExtraData (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    AvatarId INT NOT NULL,
    FieldId INT NOT NULL,
    Value TEXT NULL,
    UNIQUE KEY UX_ExtraData (AvatarId, FieldId),
    FOREIGN KEY (AvatarId) REFERENCES Avatar (Id) ON DELETE CASCADE,
    FOREIGN KEY (FieldId) REFERENCES ExtraDataField (Id) ON DELETE CASCADE
);

-- Stored files. SignedContractAttachDataSet FileStore (R/I), ContarctBrowserDataSet FileStore, FileStoreUtils.View,
-- AttachmentsControl; ContractDataMining file-content filter (ContentText).
CREATE TABLE FileStore (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    GUID CHAR(36) NOT NULL,
    SrcAvatarId INT NOT NULL,
    CreateDate DATETIME NOT NULL,
    AccessLevelId INT NOT NULL DEFAULT 0,
    IsGenerated BOOLEAN NOT NULL DEFAULT 0,
    IsArchiveable BOOLEAN NOT NULL DEFAULT 0,
    IsArchived BOOLEAN NOT NULL DEFAULT 0,
    IsSigned BOOLEAN NOT NULL DEFAULT 0,
    Name VARCHAR(200) NOT NULL,
    FileExtension VARCHAR(20) NOT NULL DEFAULT '',
    FileContent LONGBLOB NULL,
    OriginalName VARCHAR(260) NULL,
    OriginalDate DATETIME NULL,
    ContentText LONGTEXT NULL,
    KEY IX_FileStore_SrcAvatar (SrcAvatarId)
);

-- Links of avatars to stored files. SignedContractAttachDataSet Attachment (I), ContarctBrowserDataSet FileStore (default
-- attachment), AttachmentsControl, ContractDataMining.
CREATE TABLE Attachment (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    FromAvatarId INT NOT NULL,
    ToFileStoreId INT NOT NULL,
    IsGenerated BOOLEAN NOT NULL DEFAULT 0,
    IsDefault BOOLEAN NOT NULL DEFAULT 0,
    FOREIGN KEY (FromAvatarId) REFERENCES Avatar (Id) ON DELETE CASCADE,
    FOREIGN KEY (ToFileStoreId) REFERENCES FileStore (Id) ON DELETE CASCADE
);

-- Sent SMS messages per avatar. ContractDialogDataSet ContractSms and ShowPackages; ShowPackegeBrowser; PackageActionForm;
-- SmsViewerDialog; ContractDataMining (SMS filter). Status 1 = sent successfully.
CREATE TABLE Sms (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    AvatarId INT NOT NULL,
    Address VARCHAR(100) NOT NULL,
    Text TEXT NOT NULL,
    SendDate DATETIME NOT NULL,
    Status INT NOT NULL DEFAULT 0,
    FOREIGN KEY (AvatarId) REFERENCES Avatar (Id) ON DELETE CASCADE
);

-- Sent e-mails per avatar. ContractDialogDataSet Email and ShowPackages; ShowPackegeBrowser; PackageActionForm;
-- EmailViewerDialog. Status 1 = sent successfully.
CREATE TABLE Email (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    AvatarId INT NOT NULL,
    Address VARCHAR(200) NOT NULL,
    Subject VARCHAR(200) NULL,
    Body LONGTEXT NOT NULL,
    SendDate DATETIME NOT NULL,
    Status INT NOT NULL DEFAULT 0,
    FOREIGN KEY (AvatarId) REFERENCES Avatar (Id) ON DELETE CASCADE
);

-- Message channels (1 SMS, 2 e-mail). SettingsDataSet Channel; ContractUserChannel.ChannelId.
CREATE TABLE Channel (
    Id INT NOT NULL PRIMARY KEY,
    Name VARCHAR(50) NOT NULL
);

-- Product categories. WorksheetProductBrowserDataSet Category (TypeId = CategoryType.Product = 1).
CREATE TABLE Category (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(100) NOT NULL,
    TypeId INT NOT NULL
);

-- Products and services. WorksheetProductBrowserDataSet Product; WorksheetProductBrowser deletes by Avatar (cascade).
CREATE TABLE Product (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    AvatarId INT NULL,
    PartNo VARCHAR(50) NOT NULL DEFAULT '',
    Name VARCHAR(200) NOT NULL,
    MeasureUnit VARCHAR(20) NOT NULL DEFAULT '',
    Price DECIMAL(19,4) NULL,
    TaxId INT NULL,
    StockManagement BOOLEAN NOT NULL DEFAULT 0,
    CategoryId INT NULL,
    Note TEXT NULL,
    FOREIGN KEY (AvatarId) REFERENCES Avatar (Id) ON DELETE CASCADE
);

-- Report definitions. ContractReportDialogDataSet Report (ReportTypeId = ReportTypes.Value.contract = 1).
CREATE TABLE Report (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ReportTypeId INT NOT NULL,
    Name VARCHAR(100) NOT NULL
);

-- Logos placed on report sections. ContractReportDialogDataSet ReportLogo (R/I/U); ContractReportDialog inline DELETE.
CREATE TABLE ReportLogo (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ReportId INT NOT NULL,
    TypeId INT NOT NULL,
    SectionName VARCHAR(100) NOT NULL,
    SectionHeight INT NOT NULL DEFAULT 0,
    Logo LONGBLOB NULL,
    X INT NOT NULL DEFAULT 0,
    Y INT NOT NULL DEFAULT 0,
    Height INT NOT NULL DEFAULT 0,
    Width INT NOT NULL DEFAULT 0,
    FOREIGN KEY (ReportId) REFERENCES Report (Id) ON DELETE CASCADE
);

-- Invoice pads per tax year. ContractFileFormDataSet InvoiceFile, ContractFileInvoiceFile (InvoiceFileName);
-- InvoiceGeneratingBrowserDataSet InvoiceFile (rounding flags); InvoiceWriter stand-in (VoucherSign, CurrentCounter).
CREATE TABLE InvoiceFile (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(100) NOT NULL,
    TaxYearId INT NOT NULL,
    VoucherSign VARCHAR(20) NOT NULL DEFAULT '',
    CurrentCounter INT NOT NULL DEFAULT 0,
    DomesticTaxTypeId INT NULL,
    RoundItem BOOLEAN NOT NULL DEFAULT 0,
    RoundVat BOOLEAN NOT NULL DEFAULT 0,
    RoundTotal BOOLEAN NOT NULL DEFAULT 0,
    FOREIGN KEY (TaxYearId) REFERENCES TaxYear (Id)
);

-- Invoice pad head/foot notes per language. InvoiceGeneratingBrowserDataSet InvoiceFileNote.
CREATE TABLE InvoiceFileNote (
    InvoiceFileId INT NOT NULL,
    LanguageId VARCHAR(10) NOT NULL,
    HeadNote TEXT NULL,
    FootNote TEXT NULL,
    PRIMARY KEY (InvoiceFileId, LanguageId),
    FOREIGN KEY (InvoiceFileId) REFERENCES InvoiceFile (Id) ON DELETE CASCADE
);

-- Bank accounts of an invoice pad per currency. InvoiceGeneratingBrowserDataSet InvoiceFileCurrency.
CREATE TABLE InvoiceFileCurrency (
    InvoiceFileId INT NOT NULL,
    CurrencyId VARCHAR(3) NOT NULL,
    BankAccountId INT NOT NULL,
    IsDefault BOOLEAN NOT NULL DEFAULT 0,
    PRIMARY KEY (InvoiceFileId, CurrencyId, BankAccountId),
    FOREIGN KEY (InvoiceFileId) REFERENCES InvoiceFile (Id) ON DELETE CASCADE
);

-- Invoices. InvoiceWriter.Save stand-in (writes); ContractInvoicingFormDataSet InvoicingEventBrowser (VoucherNum, InvoiceDate);
-- InvoiceGeneratingBrowserDataSet GetMaxIncoiceDate.
CREATE TABLE Invoice (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    InvoiceFileId INT NOT NULL,
    VoucherNum VARCHAR(50) NOT NULL,
    InvoiceDate DATETIME NOT NULL,
    DueDate DATETIME NULL,
    FulfilmentDate DATETIME NULL,
    CompletionDate DATETIME NULL,
    ContinousFulfilment BOOLEAN NOT NULL DEFAULT 0,
    Deposit BOOLEAN NOT NULL DEFAULT 0,
    Electronic BOOLEAN NOT NULL DEFAULT 0,
    CurrencyId VARCHAR(3) NOT NULL,
    CurrencyRate DECIMAL(19,4) NOT NULL DEFAULT 1,
    TaxCurrencyRate DECIMAL(19,4) NOT NULL DEFAULT 1,
    BankAccountId INT NOT NULL DEFAULT 0,
    PaymentId INT NOT NULL,
    PartnerId INT NULL,
    InvoiceName VARCHAR(200) NULL,
    InvoiceZip VARCHAR(20) NULL,
    InvoiceCity VARCHAR(100) NULL,
    InvoiceStreet VARCHAR(200) NULL,
    PostName VARCHAR(200) NULL,
    PostZip VARCHAR(20) NULL,
    PostCity VARCHAR(100) NULL,
    PostStreet VARCHAR(200) NULL,
    HeadNote TEXT NULL,
    FootNote TEXT NULL,
    FOREIGN KEY (InvoiceFileId) REFERENCES InvoiceFile (Id)
);

-- Invoice items. InvoiceWriter.Save stand-in (InvoiceItemRow).
CREATE TABLE InvoiceItem (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    InvoiceId INT NOT NULL,
    ItemNr INT NOT NULL,
    CN VARCHAR(50) NULL,
    Description VARCHAR(500) NOT NULL,
    Measure VARCHAR(20) NULL,
    Quantity DECIMAL(19,4) NOT NULL,
    UnitPrice DECIMAL(19,4) NOT NULL,
    TaxId INT NULL,
    TaxTypeId INT NULL,
    Amount DECIMAL(19,4) NOT NULL,
    Tax DECIMAL(19,4) NOT NULL,
    Total DECIMAL(19,4) NOT NULL,
    Note TEXT NULL,
    FOREIGN KEY (InvoiceId) REFERENCES Invoice (Id) ON DELETE CASCADE
);

-- ---------------------------------------------------------------------------------------------------------------
-- Module tables
-- ---------------------------------------------------------------------------------------------------------------

-- Module settings, one row. SettingsDataSet ContractSetting; SettingsValue; the Contract voucher trigger.
CREATE TABLE ContractSetting (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    VoucherFormat INT NOT NULL,
    VoucherDigits INT NOT NULL,
    VoucherSepFirst VARCHAR(10) NULL,
    VoucherSepLast VARCHAR(10) NULL,
    YearNum INT NOT NULL,
    ClientNoId INT NOT NULL,
    HeaderLogo LONGBLOB NULL,
    IsDraftDeletable BOOLEAN NOT NULL,
    IsLog BOOLEAN NOT NULL,
    HeightLogo INT NULL,
    WidthLogo INT NULL,
    DeadlineDay INT NOT NULL
);

-- Global per-user contract rights set in Settings. SettingsDataSet ContractUserRight; ContractUserRight.UserRight.
-- No FK from ContractUserChannel: Settings deletes rights before their channels.
CREATE TABLE ContractUserRight (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    UserId INT NOT NULL,
    RightTypeId INT NOT NULL
);

-- Per-user channel addresses. SettingsDataSet ContractUserChannel; PackageActionForm.
CREATE TABLE ContractUserChannel (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContractUserRightId INT NOT NULL,
    ChannelId INT NOT NULL,
    Value VARCHAR(200) NULL
);

-- Contract files. ContractFileFormDataSet/ContractFileBrowserDataSet/ContarctBrowserDataSet/ContractDialogDataSet/
-- ContractDataMiningDataSet/InvoiceGeneratingBrowserDataSet ContractFile. The Avatar is made by the trigger below;
-- DELETE FROM Avatar (ContractFileBrowser) removes the file.
CREATE TABLE ContractFile (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    AvatarId INT NULL,
    Name VARCHAR(100) NOT NULL,
    VoucherSign VARCHAR(20) NOT NULL DEFAULT '',
    IsGeneratedVoucher BOOLEAN NOT NULL DEFAULT 1,
    IsArchive BOOLEAN NOT NULL DEFAULT 0,
    CurrentCounter INT NOT NULL DEFAULT 0,
    ExtraDataCategoryId INT NULL,
    FinalizedFileId INT NULL,
    ArchiveFileId INT NULL,
    FOREIGN KEY (AvatarId) REFERENCES Avatar (Id) ON DELETE CASCADE
);

-- Invoice pad of a contract file per tax year. ContractFileFormDataSet ContractFileInvoiceFile/ContractFileInvoice;
-- ContractFileForm inline DELETE; InvoiceGeneratingBrowserDataSet ContractFileInvoiceFile.
CREATE TABLE ContractFileInvoiceFile (
    ContractFileId INT NOT NULL,
    TaxYearId INT NOT NULL,
    InvoiceFileId INT NOT NULL,
    PRIMARY KEY (ContractFileId, TaxYearId),
    FOREIGN KEY (ContractFileId) REFERENCES ContractFile (Id) ON DELETE CASCADE
);

-- Contracts. ContarctBrowser (inline SELECT timestamp, DELETE), ContarctBrowserDataSet, ContractDialogDataSet (R/W),
-- ContractBlogDataSet, ContractDataMiningDataSet, ContractInvoicingFormDataSet, ContractPassingDataSet, ShowContractLogDataSet,
-- ShowContractRelationBrowserDataSet, InvoiceGeneratingBrowserDataSet, SettingsDataSet ContractRowCount,
-- ContractReportDialogDataSet. AvatarId, OrdinalNumber, VoucherNum and timestamp are set by the triggers below.
CREATE TABLE Contract (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    AvatarId INT NULL,
    ContractFileId INT NOT NULL,
    OrdinalNumber INT NOT NULL DEFAULT 0,
    VoucherNum VARCHAR(50) NOT NULL DEFAULT '-',
    VoucherDate DATETIME NOT NULL,
    Name VARCHAR(200) NOT NULL,
    Subject VARCHAR(500) NOT NULL DEFAULT '',
    PartnerId INT NOT NULL,
    DeadLine DATETIME NULL,
    ProcessStatus INT NOT NULL DEFAULT 0,
    ResponsibleUser INT NOT NULL,
    Note TEXT NULL,
    ProjectId INT NULL,
    timestamp BINARY(8) NULL,
    KEY IX_Contract_File (ContractFileId, OrdinalNumber),
    FOREIGN KEY (AvatarId) REFERENCES Avatar (Id) ON DELETE CASCADE,
    FOREIGN KEY (ContractFileId) REFERENCES ContractFile (Id)
);

-- Contract blog, one row per contract (column ContactId holds the contract id). ContractBlogDataSet (R/W),
-- ContractDialogDataSet ContractBlog, ContractDataMining (blog filter).
CREATE TABLE ContractBlog (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContactId INT NOT NULL,
    UserId INT NOT NULL,
    BlogText LONGTEXT NOT NULL,
    BlogRtf LONGTEXT NOT NULL,
    UNIQUE KEY UX_ContractBlog (ContactId),
    FOREIGN KEY (ContactId) REFERENCES Contract (Id) ON DELETE CASCADE
);

-- To-dos. ContractTodoDialogDataSet (R/W), ContractDialogDataSet ContractTodo, ContractDialog inline UPDATEs,
-- ContractDataMining (to-do filter). TypeId 0 open, 1 cancelled (storno), 2 closed.
CREATE TABLE ContractTodo (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContractId INT NOT NULL,
    Name VARCHAR(500) NOT NULL,
    EventDate DATETIME NOT NULL,
    DeadLine DATETIME NULL,
    ResponsibleUser INT NULL,
    Note TEXT NULL,
    TypeId INT NOT NULL DEFAULT 0,
    StornoNote TEXT NULL,
    FOREIGN KEY (ContractId) REFERENCES Contract (Id) ON DELETE CASCADE
);

-- Contract events. ContractDialogDataSet ContractEvent, ContractDialog inline DELETE, ContractEventForm,
-- ProcessStatusFormDataSet ContractEvent, ContractDataMining (event filter).
CREATE TABLE ContractEvent (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContractId INT NOT NULL,
    EventDate DATETIME NOT NULL,
    ProcessStatusId INT NOT NULL DEFAULT 0,
    Description VARCHAR(1000) NOT NULL DEFAULT '',
    IsGenerated BOOLEAN NOT NULL DEFAULT 0,
    EventTypeId INT NULL,
    FOREIGN KEY (ContractId) REFERENCES Contract (Id) ON DELETE CASCADE
);

-- Links between contracts. ContractDialog inline INSERT, ContractDialogDataSet ContractToContract,
-- ShowContractRelationBrowserDataSet ContractRelation/Partner.
CREATE TABLE ContractToContract (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    FromContractId INT NOT NULL,
    ToContractId INT NOT NULL,
    FOREIGN KEY (FromContractId) REFERENCES Contract (Id) ON DELETE CASCADE,
    FOREIGN KEY (ToContractId) REFERENCES Contract (Id) ON DELETE CASCADE
);

-- Users of a contract with their right. ContractDialogDataSet ContractUsers (R/W); ContractUserRight.UserRight.
CREATE TABLE ContractUsers (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContractId INT NOT NULL,
    UserId INT NOT NULL,
    RightTypeId INT NOT NULL DEFAULT 2,
    FOREIGN KEY (ContractId) REFERENCES Contract (Id) ON DELETE CASCADE
);

-- Approvals. ContractDialogDataSet ContractLicensing (R/W), ContractPassingDataSet (R/U), ContarctBrowserDataSet (UnLicenced).
CREATE TABLE ContractLicensing (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContractId INT NOT NULL,
    UserId INT NOT NULL,
    DeadLine DATETIME NULL,
    LicencingDate DATETIME NULL,
    IsLicenced BOOLEAN NOT NULL DEFAULT 0,
    FOREIGN KEY (ContractId) REFERENCES Contract (Id) ON DELETE CASCADE
);

-- Keywords. ContractDialogDataSet KeyWord; KeyWordForm.
CREATE TABLE KeyWord (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Name VARCHAR(100) NOT NULL
);

-- Keywords of a contract. ContractDialogDataSet ContractKeyWord (R/W); ContractDataMining (keyword filter).
CREATE TABLE ContractKeyWord (
    ContractId INT NOT NULL,
    KeyWordId INT NOT NULL,
    PRIMARY KEY (ContractId, KeyWordId),
    FOREIGN KEY (ContractId) REFERENCES Contract (Id) ON DELETE CASCADE,
    FOREIGN KEY (KeyWordId) REFERENCES KeyWord (Id) ON DELETE CASCADE
);

-- Partner contacts of a contract. ContractDialogDataSet ContractContact (R/W; ContactId -> PartnerContact.Id).
CREATE TABLE ContractContact (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContractId INT NOT NULL,
    ContactId INT NOT NULL,
    FOREIGN KEY (ContractId) REFERENCES Contract (Id) ON DELETE CASCADE
);

-- Invoicing set-up, one row per contract. ContractInvoicingFormDataSet ContractInvoicing (R/W),
-- InvoiceGeneratingBrowserDataSet ContractIncoicingBrowser (join).
CREATE TABLE ContractInvoicing (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContractId INT NOT NULL,
    InvoicePartnerId INT NOT NULL,
    InvoiceCurrencyId VARCHAR(3) NOT NULL,
    FirstInvoicing DATETIME NOT NULL,
    LastInvoicing DATETIME NULL,
    PeriodTypeId INT NOT NULL,
    RateTypeId INT NOT NULL,
    FulfilmentType INT NOT NULL,
    PaymentId INT NOT NULL,
    InvoiceHeaderNote TEXT NULL,
    InvoiceFooterNote TEXT NULL,
    UNIQUE KEY UX_ContractInvoicing (ContractId),
    FOREIGN KEY (ContractId) REFERENCES Contract (Id) ON DELETE CASCADE
);

-- Invoicing items. ContractInvoicingFormDataSet ContractInvoicingItem (R/W), InvoiceGeneratingBrowserDataSet (R).
CREATE TABLE ContractInvoicingItem (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContractInvoicingId INT NOT NULL,
    CN VARCHAR(50) NULL,
    Description VARCHAR(500) NULL,
    Quantity DECIMAL(19,4) NULL,
    Measure VARCHAR(20) NULL,
    UnitPrice DECIMAL(19,4) NULL,
    TaxId INT NULL,
    Note TEXT NULL,
    FOREIGN KEY (ContractInvoicingId) REFERENCES ContractInvoicing (Id) ON DELETE CASCADE
);

-- Invoicing schedule. ContractInvoicingFormDataSet ContractInvoicingEvent (R/W) and InvoicingEventBrowser,
-- InvoiceGeneratingBrowserDataSet ContractIncoicingBrowser/ContractInvoicingEvent (U InvoiceId).
CREATE TABLE ContractInvoicingEvent (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContractId INT NOT NULL,
    DueDate DATETIME NOT NULL,
    InvoiceId INT NULL,
    FOREIGN KEY (ContractId) REFERENCES Contract (Id) ON DELETE CASCADE
);

-- Contract log. ContractLog.AddNewLog (writes), ShowContractLogDataSet ContractLog.
CREATE TABLE ContractLog (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    ContractId INT NOT NULL,
    UserId INT NOT NULL,
    LogDate DATETIME NOT NULL,
    LogText TEXT NOT NULL,
    KEY IX_ContractLog_Contract (ContractId)
);

-- ---------------------------------------------------------------------------------------------------------------
-- Functions and triggers
-- ---------------------------------------------------------------------------------------------------------------

DELIMITER //

-- Formats a contract voucher number (see the head comment for the formats).
CREATE FUNCTION VoucherNumFormat(pFormat INT, pCounter INT, pDigits INT, pSepFirst VARCHAR(10), pSepLast VARCHAR(10),
                                 pYear INT, pSign VARCHAR(20)) RETURNS VARCHAR(50) DETERMINISTIC
BEGIN
    DECLARE vCounter VARCHAR(20) DEFAULT CAST(pCounter AS CHAR);
    DECLARE vYear VARCHAR(10) DEFAULT IF(IFNULL(pYear, 0) = 0, '', CAST(pYear AS CHAR));
    DECLARE vFirst VARCHAR(10) DEFAULT IFNULL(pSepFirst, '');
    DECLARE vLast VARCHAR(10) DEFAULT IFNULL(pSepLast, '');
    IF CHAR_LENGTH(vCounter) < IFNULL(pDigits, 0) THEN
        SET vCounter = LPAD(vCounter, pDigits, '0');
    END IF;
    SET pSign = IFNULL(pSign, '');
    RETURN CASE pFormat
        WHEN 2 THEN CONCAT(vYear, IF(vYear = '', '', vFirst), pSign, vLast, vCounter)
        WHEN 3 THEN CONCAT(pSign, IF(vYear = '', '', CONCAT(vFirst, vYear)), vLast, vCounter)
        WHEN 4 THEN CONCAT(vCounter, vFirst, pSign, IF(vYear = '', '', CONCAT(vLast, vYear)))
        ELSE CONCAT(pSign, vFirst, vCounter, IF(vYear = '', '', CONCAT(vLast, vYear)))
    END;
END //

CREATE TRIGGER Contract_BeforeInsert BEFORE INSERT ON Contract FOR EACH ROW
BEGIN
    DECLARE vCounter INT;
    DECLARE vSign VARCHAR(20);
    DECLARE vGenerated BOOLEAN;
    IF NEW.AvatarId IS NULL OR NEW.AvatarId = 0 THEN
        INSERT INTO Avatar (TableType) VALUES (6);
        SET NEW.AvatarId = LAST_INSERT_ID();
    END IF;
    IF NEW.OrdinalNumber IS NULL OR NEW.OrdinalNumber = 0 THEN
        UPDATE ContractFile SET CurrentCounter = CurrentCounter + 1 WHERE Id = NEW.ContractFileId;
        SELECT CurrentCounter, VoucherSign, IsGeneratedVoucher INTO vCounter, vSign, vGenerated
            FROM ContractFile WHERE Id = NEW.ContractFileId;
        SET NEW.OrdinalNumber = vCounter;
        IF vGenerated THEN
            SET NEW.VoucherNum = (SELECT VoucherNumFormat(s.VoucherFormat, vCounter, s.VoucherDigits, s.VoucherSepFirst,
                                                          s.VoucherSepLast, s.YearNum, vSign)
                                  FROM ContractSetting s ORDER BY s.Id LIMIT 1);
            IF NEW.VoucherNum IS NULL THEN
                SET NEW.VoucherNum = VoucherNumFormat(1, vCounter, 3, '', '', 0, vSign);
            END IF;
        END IF;
    END IF;
    SET NEW.timestamp = UNHEX(LPAD(HEX(NEXTVAL(RowVersionSeq)), 16, '0'));
END //

CREATE TRIGGER Contract_BeforeUpdate BEFORE UPDATE ON Contract FOR EACH ROW
BEGIN
    SET NEW.timestamp = UNHEX(LPAD(HEX(NEXTVAL(RowVersionSeq)), 16, '0'));
END //

CREATE TRIGGER ContractFile_BeforeInsert BEFORE INSERT ON ContractFile FOR EACH ROW
BEGIN
    IF NEW.AvatarId IS NULL OR NEW.AvatarId = 0 THEN
        INSERT INTO Avatar (TableType) VALUES (8301);
        SET NEW.AvatarId = LAST_INSERT_ID();
    END IF;
END //

CREATE TRIGGER Product_BeforeInsert BEFORE INSERT ON Product FOR EACH ROW
BEGIN
    IF NEW.AvatarId IS NULL OR NEW.AvatarId = 0 THEN
        INSERT INTO Avatar (TableType) VALUES (8);
        SET NEW.AvatarId = LAST_INSERT_ID();
    END IF;
END //

DELIMITER ;

-- ---------------------------------------------------------------------------------------------------------------
-- Seed rows
-- ---------------------------------------------------------------------------------------------------------------

INSERT INTO ContoUser (Id, LoginName, FullName) VALUES
    (1, 'anna', 'Kovács Anna'),
    (2, 'bela', 'Nagy Béla');

INSERT INTO SystemProfile (Name, Value) VALUES
    ('Data.Language.Default', 'HU'),
    ('Data.Currency.Default', 'HUF');

INSERT INTO Currency (Id, Name) VALUES ('EUR', 'Euró'), ('HUF', 'Forint');

INSERT INTO Tax (Id, ShortName, Rate, ValidFrom, ValidTo) VALUES
    (1, '27%', 27, '2012-01-01', NULL),
    (2, '18%', 18, '2009-07-01', NULL),
    (3, '5%', 5, '2009-07-01', NULL),
    (4, 'AAM', 0, '2000-01-01', NULL),
    (5, '25%', 25, '2009-07-01', '2011-12-31');

INSERT INTO Payment (Id, Name, Prompt) VALUES
    (1, 'Átutalás', 8),
    (2, 'Készpénz', 0);

INSERT INTO TaxYear (Id, Name, StartDate, EndDate) VALUES
    (1, CAST(YEAR(CURDATE()) AS CHAR), MAKEDATE(YEAR(CURDATE()), 1), MAKEDATE(YEAR(CURDATE()) + 1, 1) - INTERVAL 1 DAY),
    (2, CAST(YEAR(CURDATE()) + 1 AS CHAR), MAKEDATE(YEAR(CURDATE()) + 1, 1), MAKEDATE(YEAR(CURDATE()) + 2, 1) - INTERVAL 1 DAY);

INSERT INTO InvoiceFile (Id, Name, TaxYearId, VoucherSign, CurrentCounter, DomesticTaxTypeId, RoundItem, RoundVat, RoundTotal) VALUES
    (1, CONCAT('Szerződéses számlák ', YEAR(CURDATE())), 1, 'SZA', 0, NULL, 0, 0, 1),
    (2, CONCAT('Szerződéses számlák ', YEAR(CURDATE()) + 1), 2, 'SZA', 0, NULL, 0, 0, 1);

INSERT INTO InvoiceFileNote (InvoiceFileId, LanguageId, HeadNote, FootNote) VALUES
    (1, 'HU', '', 'Köszönjük, hogy minket választott.'),
    (2, 'HU', '', 'Köszönjük, hogy minket választott.');

INSERT INTO InvoiceFileCurrency (InvoiceFileId, CurrencyId, BankAccountId, IsDefault) VALUES
    (1, 'HUF', 1, 1),
    (2, 'HUF', 1, 1);

INSERT INTO ClientNo (Id, Name) VALUES
    (1, 'Ügyfélszám'),
    (2, 'Vevőkód');

INSERT INTO Partner (Id, Name, RealZip, RealCity, RealStreet, PostZip, PostCity, PostStreet) VALUES
    (1, 'Minta Kft.', '1111', 'Budapest', 'Fő utca 1.', '1111', 'Budapest', 'Pf. 12');

INSERT INTO PartnerContact (Id, PartnerId, Name, Phone, Email, Mobil) VALUES
    (1, 1, 'Minta Mária', '+36 1 555 0101', 'maria@minta.example', '+36 30 555 0101');

INSERT INTO PartnerClientNo (PartnerId, ClientNoId, Value) VALUES (1, 1, 'U-0001');

INSERT INTO Firm (Id, Name, Zip, City, Street) VALUES (1, 'Saját Cég Zrt.', '1051', 'Budapest', 'Nádor utca 5.');

INSERT INTO Project (Id, Name) VALUES (1, 'Általános projekt');

INSERT INTO ExtraDataCategory (Id, Name) VALUES
    (1, 'Szerződés adatok'),
    (2, 'Bérleti adatok');

INSERT INTO ExtraDataField (Id, CategoryId, Name, OrderNo) VALUES
    (1, 1, 'Szerződés értéke', 1),
    (2, 1, 'Felmondási idő', 2),
    (3, 2, 'Bérlemény címe', 1);

INSERT INTO Channel (Id, Name) VALUES (1, 'SMS'), (2, 'E-mail');

INSERT INTO Category (Id, Name, TypeId) VALUES
    (1, 'Termékek', 1),
    (2, 'Szolgáltatások', 1);

INSERT INTO Product (Id, PartNo, Name, MeasureUnit, Price, TaxId, StockManagement, CategoryId, Note) VALUES
    (1, 'T-001', 'Irodaszer csomag', 'db', 1500, 1, 1, 1, NULL),
    (2, 'SZ-001', 'Karbantartási díj', 'hó', 25000, 1, 0, 2, 'Havi átalány');

INSERT INTO Report (Id, ReportTypeId, Name) VALUES (1, 1, 'Szerződés');

INSERT INTO KeyWord (Id, Name) VALUES (1, 'Bérlet'), (2, 'Karbantartás'), (3, 'Szolgáltatás');

INSERT INTO ContractSetting (Id, VoucherFormat, VoucherDigits, VoucherSepFirst, VoucherSepLast, YearNum, ClientNoId, HeaderLogo,
                             IsDraftDeletable, IsLog, HeightLogo, WidthLogo, DeadlineDay) VALUES
    (1, 1, 3, '', '', 2015, 1, NULL, 1, 1, 0, 0, 30);

INSERT INTO ContractUserRight (Id, UserId, RightTypeId) VALUES (1, 1, 2), (2, 2, 2);

INSERT INTO ContractUserChannel (Id, ContractUserRightId, ChannelId, Value) VALUES
    (1, 1, 2, 'anna@ceg.example'),
    (2, 2, 2, 'bela@ceg.example');

INSERT INTO ContractFile (Id, Name, VoucherSign, IsGeneratedVoucher, IsArchive, CurrentCounter, ExtraDataCategoryId) VALUES
    (1, 'Általános szerződések', 'SZ', 1, 0, 0, 1),
    (2, 'Archív szerződések', 'A', 1, 1, 0, NULL);
UPDATE ContractFile SET ArchiveFileId = 2 WHERE Id = 1;

INSERT INTO ContractFileInvoiceFile (ContractFileId, TaxYearId, InvoiceFileId) VALUES (1, 1, 1), (1, 2, 2);

INSERT INTO UserRight (UserId, RightKind, RightKey) VALUES
    (1, 1, '830.1'), (1, 1, '830.2'), (1, 2, 'ContractRegistry'),
    (2, 1, '830.1'), (2, 1, '830.2'), (2, 2, 'ContractRegistry');
