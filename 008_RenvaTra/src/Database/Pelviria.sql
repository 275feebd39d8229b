-- RenvaTra's database, for MariaDB standing in for SQL Server LocalDB (see README): the tables of its EF model
-- (Model/PelviriaModel.ssdl), then the rows the server and the client read by fixed id or name.
-- Load it into an empty database: mysql <database> < Pelviria.sql

-- Lookup rows keep their ids, 0 among them.
SET SESSION sql_mode = CONCAT(@@sql_mode, ',NO_AUTO_VALUE_ON_ZERO');

CREATE TABLE `Products` (
  `SKU` INT NOT NULL AUTO_INCREMENT,
  `AutoPurchase` TINYINT(1) NULL,
  `AssemblyIdDefaultVersion` INT NULL,
  `AssemblyUseSameSellPriceAllVersions` TINYINT(1) NULL,
  `AutoUpdateCostPriceFromAssemblyEditor` TINYINT(1) NULL,
  `CostPriceChangesSellPrice` TINYINT(1) NULL,
  `CommodityCodeId` INT NULL,
  `CountryOfOriginId` INT NULL,
  `ShippingNotes` LONGTEXT NULL,
  `Description` LONGTEXT NULL,
  `CategoryId` INT NULL,
  `SubcategoryId` INT NULL,
  `OurStockCode` LONGTEXT NULL,
  `EANCode` LONGTEXT NULL,
  `ManufacturerStockCode` LONGTEXT NULL,
  `SupplierStockCode` LONGTEXT NULL,
  `ManufacturerId` INT NULL,
  `CostPrice` DECIMAL(19,4) NULL,
  `Markup` INT NULL,
  `Comments` LONGTEXT NULL,
  `StockLevel` INT NULL,
  `Discontinued` TINYINT(1) NULL,
  `PriceChangeDate` DATETIME NULL,
  `MinStockLevel` INT NULL,
  `ReorderQty` INT NULL,
  `ReorderWhenLow` TINYINT(1) NOT NULL,
  `SupplierId` INT NULL,
  `RetailMargin` DOUBLE NULL,
  `TradeMargin` DOUBLE NULL,
  `TaxId` INT NULL,
  `LastStockCheckDate` DATETIME NULL,
  `Published` TINYINT(1) NULL,
  `Allocatable` TINYINT(1) NULL,
  `LoyaltyPoints` INT NULL,
  `Weight` DOUBLE NULL,
  `ItemTypeId` INT NOT NULL,
  `LocationId` INT NULL,
  `DiscontinueWhenDepleted` TINYINT(1) NULL,
  `DateAddedToPelviria` DATETIME NULL,
  `WebInfoPresent` TINYINT(1) NULL,
  `x_SupplierName` LONGTEXT NULL,
  `x_WebInfoPicChanged` TINYINT(1) NULL,
  `Tags` LONGTEXT NULL,
  `ConditionId` INT NULL,
  `ConditionDescription` LONGTEXT NULL,
  `UseSecondHandVat` TINYINT(1) NULL,
  PRIMARY KEY (`SKU`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Manufacturers` (
  `ManufacturerId` INT NOT NULL AUTO_INCREMENT,
  `Name` LONGTEXT NULL,
  PRIMARY KEY (`ManufacturerId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `OrderDetails` (
  `OrderDetailsId` INT NOT NULL AUTO_INCREMENT,
  `AssemblyId` INT NULL,
  `AutoPurchase` TINYINT(1) NULL,
  `SortOrder` INT NULL,
  `Sku` INT NULL,
  `Qty` FLOAT NULL,
  `OrderNo` INT NULL,
  `UnitPrice` DECIMAL(19,4) NULL,
  `Comments` LONGTEXT NULL,
  `BuyPrice` DECIMAL(19,4) NULL,
  `TaxRate` DOUBLE NULL,
  `TaxId` INT NULL,
  `Spare` LONGTEXT NULL,
  `LastModified` DATETIME NULL,
  `ParentId` INT NULL,
  `ExtParentId` INT NULL,
  `ExtOrderDetailsId` INT NULL,
  `StatusId` INT NULL,
  PRIMARY KEY (`OrderDetailsId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Assemblies` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `SKU` INT NOT NULL,
  `VersionNumber` INT NOT NULL,
  `Description` LONGTEXT NULL,
  `IsEnabled` TINYINT(1) NOT NULL,
  `CostPrice` DECIMAL(19,4) NOT NULL,
  `TradeMargin` DOUBLE NOT NULL,
  `RetailMargin` DOUBLE NOT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Orders` (
  `OrderNo` INT NOT NULL AUTO_INCREMENT,
  `AutoPurchase` TINYINT(1) NULL,
  `DiscountFixedGross` DECIMAL(19,4) NULL,
  `LoyaltyPointsUsedGrossTotal` DECIMAL(19,4) NULL,
  `LoyaltyPointsUsed` DECIMAL(19,4) NULL,
  `DiscountPercentageGross` DECIMAL(19,4) NULL,
  `NetTotal` DECIMAL(19,4) NULL,
  `TaxTotal` DECIMAL(19,4) NULL,
  `GrossTotal` DECIMAL(19,4) NULL,
  `PaymentPlanId` INT NULL,
  `TaxCalculationMethod` INT NULL,
  `VatReturnId` INT NULL,
  `CustomerId` INT NULL,
  `DatePlaced` DATETIME NULL,
  `StatusId` INT NULL,
  `Paid` TINYINT(1) NULL,
  `CustomerRef` LONGTEXT NULL,
  `Invoiced` TINYINT(1) NULL,
  `DateInvoiced` DATETIME NULL,
  `Comments` LONGTEXT NULL,
  `DateOrdered` DATETIME NULL,
  `DatePaid` DATETIME NULL,
  `PrivateComments` LONGTEXT NULL,
  `DueDate` DATETIME NULL,
  `DueTime` DATETIME NULL,
  `Scheduled` TINYINT(1) NULL,
  `Duration` DECIMAL(19,4) NULL,
  `Priority` INT NULL,
  `Recurring` TINYINT(1) NULL,
  `RecurrTimePeriod` INT NULL,
  `RaisedBy` INT NULL,
  `UseTradeMargins` TINYINT(1) NULL,
  `InterestFreeCredit` TINYINT(1) NULL,
  `AssignedTo` INT NULL,
  `DueDate2` DATETIME NULL,
  `DueTime2` DATETIME NULL,
  `DueDuration2` DECIMAL(19,4) NULL,
  `OrderTypeId` INT NULL,
  `LastModified` DATETIME NULL,
  `PaymentTermsId` INT NULL,
  `ExtOrderNo` LONGTEXT NULL,
  PRIMARY KEY (`OrderNo`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Users` (
  `UserId` INT NOT NULL AUTO_INCREMENT,
  `UserName` LONGTEXT NULL,
  `Password` LONGTEXT NULL,
  `Active` TINYINT(1) NULL,
  `LastLogon` DATETIME NULL,
  `Email` LONGTEXT NULL,
  `ReceiveAllInternalNotes` TINYINT(1) NULL,
  `PelviriaCloudEmailAddress` LONGTEXT NULL,
  `AllowPelviriaCloudAccess` TINYINT(1) NULL,
  `PelviriaCloudPassword` LONGTEXT NULL,
  PRIMARY KEY (`UserId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Purchases` (
  `PurchaseId` INT NOT NULL AUTO_INCREMENT,
  `PaymentPlanId` INT NULL,
  `VatReturnId` INT NULL,
  `DateCreated` DATETIME NOT NULL,
  `DateOrdered` DATETIME NULL,
  `DateReceived` DATETIME NULL,
  `DateInvoiced` DATETIME NULL,
  `DateRequired` DATETIME NULL,
  `DateExpected` DATETIME NULL,
  `DatePaymentDue` DATETIME NULL,
  `DatePaid` DATETIME NULL,
  `Paid` TINYINT(1) NULL,
  `UserId` INT NOT NULL,
  `Comments` LONGTEXT NULL,
  `PurchaseStatusId` INT NULL,
  `SupplierId` INT NULL,
  `SupplierRef` LONGTEXT NULL,
  `SupplierInvoiceNo` LONGTEXT NULL,
  `PurchaseTypeId` INT NULL,
  `PaymentTermsId` INT NULL,
  `SerialNumbers` LONGTEXT NULL,
  `Tax` DECIMAL(19,4) NULL,
  `NotesToSupplier` LONGTEXT NULL,
  PRIMARY KEY (`PurchaseId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PaymentTerms` (
  `PaymentTermsId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `PaymentDays` INT NOT NULL,
  PRIMARY KEY (`PaymentTermsId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Customers` (
  `CustomerId` INT NOT NULL AUTO_INCREMENT,
  `CustomerNo` INT NULL,
  `Title` LONGTEXT NULL,
  `FirstName` LONGTEXT NULL,
  `Surname` LONGTEXT NULL,
  `Address1` LONGTEXT NULL,
  `Address2` LONGTEXT NULL,
  `Address3` LONGTEXT NULL,
  `Town` LONGTEXT NULL,
  `County` LONGTEXT NULL,
  `Postcode` LONGTEXT NULL,
  `Country` LONGTEXT NULL,
  `WorkTel` LONGTEXT NULL,
  `HomeTel` LONGTEXT NULL,
  `MobileTel` LONGTEXT NULL,
  `OtherTel` LONGTEXT NULL,
  `Fax` LONGTEXT NULL,
  `Email` LONGTEXT NULL,
  `Notes` LONGTEXT NULL,
  `SubscribeToNewsletter` TINYINT(1) NULL,
  `JobTitle` LONGTEXT NULL,
  `Department` LONGTEXT NULL,
  `Company` LONGTEXT NULL,
  `DelAddress1` LONGTEXT NULL,
  `DelAddress2` LONGTEXT NULL,
  `DelAddress3` LONGTEXT NULL,
  `DelTown` LONGTEXT NULL,
  `DelCounty` LONGTEXT NULL,
  `DelPostcode` LONGTEXT NULL,
  `DelTitle` LONGTEXT NULL,
  `DelFirstname` LONGTEXT NULL,
  `DelSurname` LONGTEXT NULL,
  `DelJobTitle` LONGTEXT NULL,
  `DelDepartment` LONGTEXT NULL,
  `DelCompany` LONGTEXT NULL,
  `DelTelephone` LONGTEXT NULL,
  `DelEmail` LONGTEXT NULL,
  `Active` TINYINT(1) NULL,
  `DefaultPaymentTerms` INT NULL,
  `TradeAccount` TINYINT(1) NULL,
  `CreditLimit` DECIMAL(19,4) NULL,
  `CustomerRelationshipId` INT NULL,
  `CustomerTypeId` INT NULL,
  `DelCountry` LONGTEXT NULL,
  `ExtCustomerId` LONGTEXT NULL,
  `x_CONTACT_NAME` LONGTEXT NULL,
  `x_CONTACT_FAX` LONGTEXT NULL,
  `x_HISTORY` LONGTEXT NULL,
  `x_PAYMENT_TERMS` LONGTEXT NULL,
  `x_WEB_ADDRESS` LONGTEXT NULL,
  `x_CUSTOMER_NAME` LONGTEXT NULL,
  `DiscountPercentage` DECIMAL(19,4) NULL,
  `OnStop` TINYINT(1) NULL,
  PRIMARY KEY (`CustomerId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `CustomerRelationships` (
  `CustomerRelationshipId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`CustomerRelationshipId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `CustomerTypes` (
  `CustomerTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`CustomerTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Suppliers` (
  `SupplierId` INT NOT NULL AUTO_INCREMENT,
  `Name` LONGTEXT NULL,
  `Address1` LONGTEXT NULL,
  `Address2` LONGTEXT NULL,
  `Address3` LONGTEXT NULL,
  `Town` LONGTEXT NULL,
  `County` LONGTEXT NULL,
  `Postcode` LONGTEXT NULL,
  `Country` LONGTEXT NULL,
  `TelNo` LONGTEXT NULL,
  `FaxNo` LONGTEXT NULL,
  `ContactName` LONGTEXT NULL,
  `ContactTel` LONGTEXT NULL,
  `ContactFax` LONGTEXT NULL,
  `ContactEmail` LONGTEXT NULL,
  `WebAddress` LONGTEXT NULL,
  `AccountNo` LONGTEXT NULL,
  `CreditAccount` TINYINT(1) NULL,
  `Notes` LONGTEXT NULL,
  `CreditLimit` DECIMAL(19,4) NULL,
  `PaymentTermsId` INT NULL,
  PRIMARY KEY (`SupplierId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PurchaseDetails` (
  `PurchaseDetailsId` INT NOT NULL AUTO_INCREMENT,
  `PurchaseId` INT NULL,
  `Description` LONGTEXT NULL,
  `OurSku` LONGTEXT NULL,
  `OurOrderNo` INT NULL,
  `SupplierSku` LONGTEXT NULL,
  `Qty` INT NULL,
  `PriceEach` DECIMAL(19,4) NULL,
  `VatRate` DOUBLE NULL,
  `VatId` INT NULL,
  `Received` TINYINT(1) NULL,
  `Comments` LONGTEXT NULL,
  `SortOrder` INT NULL,
  `ReceivedQty` INT NULL,
  PRIMARY KEY (`PurchaseDetailsId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PurchaseInternalNotes` (
  `PurchaseInternalNotesId` INT NOT NULL AUTO_INCREMENT,
  `Notes` LONGTEXT NULL,
  `UserId` INT NOT NULL,
  `DateAdded` DATETIME NOT NULL,
  `PurchaseId` INT NULL,
  PRIMARY KEY (`PurchaseInternalNotesId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PurchaseStatuses` (
  `PurchaseStatusId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `ItemOrder` INT NOT NULL,
  PRIMARY KEY (`PurchaseStatusId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PurchaseTypes` (
  `PurchaseTypeId` INT NOT NULL AUTO_INCREMENT,
  `IsVatable` TINYINT(1) NULL,
  `Description` LONGTEXT NULL,
  `PurchaseTypeCode` INT NOT NULL,
  PRIMARY KEY (`PurchaseTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `JobHours` (
  `JobHoursId` INT NOT NULL AUTO_INCREMENT,
  `OrderNo` INT NULL,
  `UserId` INT NULL,
  `ClockOnTime` DATETIME NULL,
  `ClockOffTime` DATETIME NULL,
  PRIMARY KEY (`JobHoursId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ListViewUsersColumns` (
  `UserId` INT NOT NULL,
  `ColumnId` INT NOT NULL,
  `ColumnVisible` TINYINT(1) NOT NULL,
  `ColumnOrder` INT NOT NULL,
  `ColumnWidth` INT NOT NULL,
  PRIMARY KEY (`UserId`, `ColumnId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ListViewColumns` (
  `ListViewColumnId` INT NOT NULL AUTO_INCREMENT,
  `AggregationMethodId` INT NULL,
  `AggregationMethodDescription` LONGTEXT NULL,
  `DestinationViewId` INT NULL,
  `Text` LONGTEXT NULL,
  `TextAlignId` INT NOT NULL,
  `DataTypeId` INT NOT NULL,
  `Name` LONGTEXT NULL,
  `ListViewId` INT NULL,
  PRIMARY KEY (`ListViewColumnId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `DataTypes` (
  `DataTypeId` INT NOT NULL AUTO_INCREMENT,
  `DataTypeName` LONGTEXT NULL,
  PRIMARY KEY (`DataTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportElements` (
  `ReportElementId` INT NOT NULL AUTO_INCREMENT,
  `ReportSectionId` INT NULL,
  `Name` LONGTEXT NULL,
  `Left` DOUBLE NULL,
  `Top` DOUBLE NULL,
  `Width` DOUBLE NULL,
  `Height` DOUBLE NULL,
  `Image` LONGBLOB NULL,
  `Text` LONGTEXT NULL,
  `Bold` TINYINT(1) NULL,
  `Italic` TINYINT(1) NULL,
  `Underline` TINYINT(1) NULL,
  `FontName` LONGTEXT NULL,
  `FontSize` DOUBLE NULL,
  `FontColour` INT NULL,
  `BackColour` INT NULL,
  `Justify` INT NULL,
  `ZOrder` INT NULL,
  `MergeFieldName` LONGTEXT NULL,
  `ReportElementTypeId` INT NULL,
  `FormatString` LONGTEXT NULL,
  `IsBarcode` TINYINT(1) NULL,
  `DataTypeId` INT NULL,
  `ReportTypeId` INT NULL,
  `CanGrow` TINYINT(1) NULL,
  `LeftBorderSize` DOUBLE NULL,
  `LeftBorderStyle` INT NULL,
  `LeftBorderColour` INT NULL,
  `TopBorderSize` DOUBLE NULL,
  `TopBorderStyle` INT NULL,
  `TopBorderColour` INT NULL,
  `RightBorderSize` DOUBLE NULL,
  `RightBorderStyle` INT NULL,
  `RightBorderColour` INT NULL,
  `BottomBorderSize` DOUBLE NULL,
  `BottomBorderStyle` INT NULL,
  `BottomBorderColour` INT NULL,
  `BorderRadius` DOUBLE NULL,
  `ValueFormula` LONGTEXT NULL,
  `HideFormula` LONGTEXT NULL,
  PRIMARY KEY (`ReportElementId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportElementTypes` (
  `ReportElementTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`ReportElementTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportSections` (
  `ReportSectionId` INT NOT NULL AUTO_INCREMENT,
  `HideFormula` LONGTEXT NULL,
  `ReportSectionTypeId` INT NULL,
  `ReportId` INT NULL,
  `Height` DOUBLE NULL,
  `TemplateSection` TINYINT(1) NULL,
  `Visible` TINYINT(1) NULL,
  `HideifBlank` TINYINT(1) NULL,
  `SortOrder` INT NULL,
  PRIMARY KEY (`ReportSectionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Reports` (
  `ReportId` INT NOT NULL AUTO_INCREMENT,
  `IsInvoice` TINYINT(1) NULL,
  `RenderDetailsHierarchy` TINYINT(1) NULL,
  `ReportDescription` LONGTEXT NULL,
  `ReportTypeId` INT NULL,
  `DefaultPrinterName` LONGTEXT NULL,
  `PageWidth` DOUBLE NULL,
  `PageHeight` DOUBLE NULL,
  `LeftMargin` DOUBLE NULL,
  `RightMargin` DOUBLE NULL,
  `TopMargin` DOUBLE NULL,
  `BottomMargin` DOUBLE NULL,
  `Landscape` TINYINT(1) NULL,
  `Version` LONGTEXT NULL,
  PRIMARY KEY (`ReportId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportsComputersPrinters` (
  `ReportsComputersPrintersId` INT NOT NULL AUTO_INCREMENT,
  `ReportId` INT NULL,
  `ComputerId` INT NULL,
  `PrinterName` LONGTEXT NULL,
  PRIMARY KEY (`ReportsComputersPrintersId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Computers` (
  `ComputerId` INT NOT NULL AUTO_INCREMENT,
  `ComputerName` LONGTEXT NULL,
  `Description` LONGTEXT NULL,
  `LicenseKey` LONGTEXT NULL,
  `IsTill` TINYINT(1) NULL,
  `TillDestinationAccountId` INT NULL,
  `TillFloatAccountId` INT NULL,
  `TillLastCashedUpDate` DATETIME NULL,
  `PostcodeLookupPIN` LONGTEXT NULL,
  `Active` TINYINT(1) NULL,
  PRIMARY KEY (`ComputerId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PaymentAccounts` (
  `PaymentAccountId` INT NOT NULL AUTO_INCREMENT,
  `FeesProductSku` INT NULL,
  `FeesProductTaxId` INT NULL,
  `FeesPurchaseSupplierId` INT NULL,
  `InterestOrderCustomerNo` INT NULL,
  `InterestProductSku` INT NULL,
  `InterestProductTaxId` INT NULL,
  `Description` LONGTEXT NULL,
  `Active` TINYINT(1) NOT NULL,
  `AccountType` INT NULL,
  `OpeningBalance` DECIMAL(19,4) NULL,
  PRIMARY KEY (`PaymentAccountId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PaymentAccountHumanTypes` (
  `AccountHumanTypeId` INT NOT NULL AUTO_INCREMENT,
  `HumanDescription` LONGTEXT NULL,
  `AccountantAccountType` INT NULL,
  `IsPhysicalAccount` TINYINT(1) NULL,
  `ReadOnly` TINYINT(1) NULL,
  PRIMARY KEY (`AccountHumanTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PaymentAccountAccountantTypes` (
  `AccountAccountantTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`AccountAccountantTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Payments` (
  `PaymentId` INT NOT NULL AUTO_INCREMENT,
  `ReconciliationId` INT NULL,
  `Reconciling` TINYINT(1) NULL,
  `VatReturnId` INT NULL,
  `PaymentDate` DATETIME NOT NULL,
  `PaymentAccountId` INT NOT NULL,
  `TransactionRef` LONGTEXT NULL,
  `PaymentMethodId` INT NOT NULL,
  `UserId` INT NOT NULL,
  `Reconciled` TINYINT(1) NULL,
  `ReconciledDate` DATETIME NULL,
  `PaymentTypeId` INT NULL,
  `OurRef` INT NULL,
  `Comments` LONGTEXT NULL,
  `MoneyIn` DECIMAL(19,4) NULL,
  `MoneyOut` DECIMAL(19,4) NULL,
  PRIMARY KEY (`PaymentId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PaymentMethods` (
  `PaymentMethodsId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `PaymentMethodTypeId` INT NULL,
  `Active` TINYINT(1) NULL,
  PRIMARY KEY (`PaymentMethodsId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PaymentMethodTypes` (
  `PaymentMethodTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`PaymentMethodTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `TillPaymentAccountRoutings` (
  `TillComputerId` INT NOT NULL,
  `PaymentMethodTypeId` INT NOT NULL,
  `DestPaymentAccountId` INT NOT NULL,
  PRIMARY KEY (`TillComputerId`, `PaymentMethodTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PaymentTypes` (
  `PaymentTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`PaymentTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportsMenus` (
  `ReportId` INT NOT NULL,
  `MenuId` INT NOT NULL,
  `SortOrder` INT NULL,
  `DividerAfter` TINYINT(1) NULL,
  `DividerBefore` TINYINT(1) NULL,
  `FlyOutMenu` TINYINT(1) NULL,
  `PrintQty` INT NULL,
  `PromptForQty` TINYINT(1) NULL,
  `PreviewBeforePrint` TINYINT(1) NULL,
  `PrePrintFormula` LONGTEXT NULL,
  PRIMARY KEY (`ReportId`, `MenuId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Menus` (
  `MenuId` INT NOT NULL AUTO_INCREMENT,
  `MenuName` LONGTEXT NULL,
  `MenuDescription` LONGTEXT NULL,
  PRIMARY KEY (`MenuId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportTypes` (
  `ReportTypeId` INT NOT NULL AUTO_INCREMENT,
  `ReportTypeDescription` LONGTEXT NULL,
  PRIMARY KEY (`ReportTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportMergeFields` (
  `ReportMergeFieldId` INT NOT NULL AUTO_INCREMENT,
  `ReportTypeId` INT NULL,
  `Description` LONGTEXT NULL,
  `FieldName` LONGTEXT NULL,
  `DataTypeId` INT NULL,
  PRIMARY KEY (`ReportMergeFieldId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportSectionTypes` (
  `ReportSectionTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`ReportSectionTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportFormatStrings` (
  `FormatStringId` INT NOT NULL AUTO_INCREMENT,
  `FormatString` LONGTEXT NULL,
  `Description` LONGTEXT NULL,
  `DataTypeId` INT NULL,
  PRIMARY KEY (`FormatStringId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ListViews` (
  `ListViewId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`ListViewId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `TextAlignTypes` (
  `TextAlignTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`TextAlignTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Permissions` (
  `PermissionId` INT NOT NULL AUTO_INCREMENT,
  `Mnemonic` LONGTEXT NULL,
  `Description` LONGTEXT NULL,
  `CategoryId` INT NOT NULL,
  PRIMARY KEY (`PermissionId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PermissionCategories` (
  `CategoryId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`CategoryId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `UsersDialoguesDoNotPrompt` (
  `UserId` INT NOT NULL,
  `DialogueId` VARCHAR(191) NOT NULL,
  PRIMARY KEY (`UserId`, `DialogueId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `OrderStatuses` (
  `OrderStatusId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `OrderStatusTypeId` INT NOT NULL,
  `System` TINYINT(1) NOT NULL,
  `DefaultType` TINYINT(1) NOT NULL,
  PRIMARY KEY (`OrderStatusId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `OrderStatusTypes` (
  `OrderStatusTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`OrderStatusTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `OrderTypes` (
  `OrderTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`OrderTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `OrderDetailStatus` (
  `OrderDetailStatusId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `ItemOrder` INT NULL,
  PRIMARY KEY (`OrderDetailStatusId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductsAllocatedToOrders` (
  `Sku` INT NOT NULL,
  `OrderDetailsId` INT NOT NULL,
  `QtyAllocated` INT NOT NULL,
  PRIMARY KEY (`Sku`, `OrderDetailsId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `TaxRates` (
  `TaxId` INT NOT NULL AUTO_INCREMENT,
  `Code` LONGTEXT NULL,
  `Rate` DOUBLE NOT NULL,
  `IsDefaultTaxCode` TINYINT(1) NOT NULL,
  `TaxDescription` LONGTEXT NULL,
  PRIMARY KEY (`TaxId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductCategories` (
  `CategoryId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `SystemReserved` TINYINT(1) NULL,
  `DefaultRetailMargin` DOUBLE NULL,
  `DefaultTradeMargin` DOUBLE NULL,
  `DefaultLoyaltyPoints` INT NULL,
  `DefaultWeight` DOUBLE NULL,
  `CategoryTypeId` INT NOT NULL,
  PRIMARY KEY (`CategoryId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductCategoryTypes` (
  `ProductCategoryTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`ProductCategoryTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductConditions` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `IsNewCondition` TINYINT(1) NOT NULL,
  `Default` TINYINT(1) NOT NULL,
  `SortOrder` INT NOT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductInfo` (
  `ProductInfoId` INT NOT NULL AUTO_INCREMENT,
  `Image` LONGBLOB NULL,
  `Description` LONGTEXT NULL,
  `SKU` INT NOT NULL,
  PRIMARY KEY (`ProductInfoId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductLocations` (
  `LocationId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`LocationId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductSubcategories` (
  `SubCategoryId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `CategoryId` INT NULL,
  `Published` TINYINT(1) NULL,
  `DefaultRetailMargin` DOUBLE NULL,
  `DefaultTradeMargin` DOUBLE NULL,
  `DefaultLoyaltyPoints` INT NULL,
  `DefaultWeight` DOUBLE NULL,
  `CategoryTypeId` INT NOT NULL,
  PRIMARY KEY (`SubCategoryId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductTypes` (
  `TypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`TypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Config` (
  `ConfigId` INT NOT NULL AUTO_INCREMENT,
  `Mnemonic` LONGTEXT NULL,
  `Description` LONGTEXT NULL,
  `Value` LONGTEXT NULL,
  PRIMARY KEY (`ConfigId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `KnowledgebaseCategories` (
  `CategoryId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`CategoryId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `KnowledgebaseArticles` (
  `ArticleId` INT NOT NULL AUTO_INCREMENT,
  `CategoryId` INT NOT NULL,
  `Title` LONGTEXT NULL,
  `Keywords` LONGTEXT NULL,
  `Content` LONGTEXT NULL,
  `Private` TINYINT(1) NOT NULL,
  `CreatedBy` LONGTEXT NULL,
  `DateCreated` DATETIME NULL,
  `DateLastModified` DATETIME NULL,
  PRIMARY KEY (`ArticleId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PaymentTransfers` (
  `PaymentTransfersId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `TransferDate` DATETIME NOT NULL,
  PRIMARY KEY (`PaymentTransfersId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Backups` (
  `BackupId` INT NOT NULL AUTO_INCREMENT,
  PRIMARY KEY (`BackupId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `BackupTypesLookups` (
  `BackupTypeId` INT NOT NULL AUTO_INCREMENT,
  `BackupType` LONGTEXT NULL,
  PRIMARY KEY (`BackupTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Countries` (
  `CountryId` INT NOT NULL AUTO_INCREMENT,
  `CountryName` LONGTEXT NULL,
  `ISO3166Code` LONGTEXT NULL,
  `DeliveryRegionId` INT NOT NULL,
  `Active` TINYINT(1) NOT NULL,
  `CurrencyDescription` LONGTEXT NULL,
  `ISO4217Code` LONGTEXT NULL,
  `CurrencyUnicodeSymbol` LONGTEXT NULL,
  `CurrencyWindows1252Symbol` LONGTEXT NULL,
  `TaxName` LONGTEXT NULL,
  PRIMARY KEY (`CountryId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Histories` (
  `HistoryId` INT NOT NULL AUTO_INCREMENT,
  `DateTime` DATETIME NOT NULL,
  `UserId` INT NULL,
  `EventTypeId` INT NOT NULL,
  `Description` LONGTEXT NULL,
  `OrderNo` INT NULL,
  `ConfigId` INT NULL,
  `CustomerId` INT NULL,
  `ItemTypeId` INT NULL,
  `StockId` INT NULL,
  `JobHoursId` INT NULL,
  `ManuId` INT NULL,
  `OrderElementId` INT NULL,
  `OrderPaymentsId` INT NULL,
  `PermissionsId` INT NULL,
  `SubItemTypeId` INT NULL,
  `TaxId` INT NULL,
  `KnowledgeBaseCategoryId` INT NULL,
  `KnowledgeBaseId` INT NULL,
  `SupplierId` INT NULL,
  PRIMARY KEY (`HistoryId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `HistoryEventTypesLookups` (
  `HistoryEventTypeId` INT NOT NULL AUTO_INCREMENT,
  `HistoryEventType` LONGTEXT NULL,
  PRIMARY KEY (`HistoryEventTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Licences` (
  `MAC` VARCHAR(191) NOT NULL,
  `String` LONGTEXT NULL,
  PRIMARY KEY (`MAC`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Versions` (
  `SchemaVersion` VARCHAR(191) NOT NULL,
  `AppVersion` LONGTEXT NULL,
  PRIMARY KEY (`SchemaVersion`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PelviriaTasks` (
  `TaskId` INT NOT NULL AUTO_INCREMENT,
  `TaskTypeId` INT NOT NULL,
  `TaskScheduleTypeId` INT NOT NULL,
  `Comment` LONGTEXT NULL,
  `OurRef` INT NOT NULL,
  `DateCreation` DATETIME NOT NULL,
  `DateStart` DATETIME NOT NULL,
  `DateNext` DATETIME NULL,
  `Expires` LONGTEXT NULL,
  `Interval` INT NULL,
  `Skippable` TINYINT(1) NOT NULL,
  `Active` TINYINT(1) NOT NULL,
  PRIMARY KEY (`TaskId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `TaskScheduleDays` (
  `TaskScheduleDayId` INT NOT NULL AUTO_INCREMENT,
  `TaskId` INT NOT NULL,
  `DayMonth` LONGTEXT NULL,
  PRIMARY KEY (`TaskScheduleDayId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `TaskScheduleMonths` (
  `TaskScheduleMonthId` INT NOT NULL AUTO_INCREMENT,
  `TaskId` INT NOT NULL,
  `Month` LONGTEXT NULL,
  PRIMARY KEY (`TaskScheduleMonthId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `TaskScheduleTypesLookups` (
  `TaskScheduleTypeId` INT NOT NULL AUTO_INCREMENT,
  `ScheduleType` LONGTEXT NULL,
  PRIMARY KEY (`TaskScheduleTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `TaskScheduleWeeks` (
  `TaskScheduleWeekId` INT NOT NULL AUTO_INCREMENT,
  `TaskId` INT NOT NULL,
  `WeekDay` LONGTEXT NULL,
  `WeekMonth` LONGTEXT NULL,
  PRIMARY KEY (`TaskScheduleWeekId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `TaskTypesLookups` (
  `TaskTypeId` INT NOT NULL AUTO_INCREMENT,
  `TaskType` LONGTEXT NULL,
  PRIMARY KEY (`TaskTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductImporterSettings` (
  `ProductImporterSettingsId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `DefaultSupplier` INT NULL,
  `DefaultCategory` INT NULL,
  `DefaultSubcategory` INT NULL,
  `DefaultManufacturer` INT NULL,
  `DefaultTaxCode` INT NULL,
  `OverwriteStockLevels` TINYINT(1) NULL,
  `OnlyImportIfSKUMatchFound` TINYINT(1) NULL,
  `RemoveQuotesFromDescriptions` TINYINT(1) NULL,
  `RemoveRowsWithNoCostPrice` TINYINT(1) NULL,
  `RemoveRowsWithNoMfrSKU` TINYINT(1) NULL,
  `RemoveRowsWithNoSupplierSKU` TINYINT(1) NULL,
  `AutoImportNewSuppliers` TINYINT(1) NULL,
  `AutoImportNewCategories` TINYINT(1) NULL,
  `AutoImportNewSubCategories` TINYINT(1) NULL,
  `AutoImportNewManufacturers` TINYINT(1) NULL,
  `AutoImportNewLocations` TINYINT(1) NULL,
  `DefaultCostPrice` DOUBLE NULL,
  `AllowZeroPrice` TINYINT(1) NULL,
  PRIMARY KEY (`ProductImporterSettingsId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductImportMappings` (
  `ProductImportMappingsId` INT NOT NULL AUTO_INCREMENT,
  `ProductImportSettingsId` INT NOT NULL,
  `ImportedColumnName` LONGTEXT NULL,
  `PelviriaColumnName` LONGTEXT NULL,
  PRIMARY KEY (`ProductImportMappingsId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportsPOSWhatToPrints` (
  `ReportId` INT NOT NULL,
  `ComputerName` VARCHAR(191) NOT NULL,
  `DefaultPrinterName` LONGTEXT NULL,
  `PrintQty` INT NULL,
  PRIMARY KEY (`ReportId`, `ComputerName`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `LoyaltyCards` (
  `LoyaltyCardNo` VARCHAR(191) NOT NULL,
  `DateIssued` DATETIME NOT NULL,
  `CustomerNo` INT NOT NULL,
  PRIMARY KEY (`LoyaltyCardNo`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `EcommerceQueues` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `EndpointUri` LONGTEXT NULL,
  `Enabled` TINYINT(1) NOT NULL,
  `RetryDelaySeconds` INT NOT NULL,
  `DelaySendMilliseconds` INT NOT NULL,
  `HttpUsername` LONGTEXT NULL,
  `HttpPassword` LONGTEXT NULL,
  `PrivateKey` LONGTEXT NULL,
  `SubscriptionTypeId` INT NULL,
  `AutoRetryEnabled` TINYINT(1) NOT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `EcommerceEntityNames` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `EntityName` LONGTEXT NULL,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `EcommerceQueueItems` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `QueueId` INT NOT NULL,
  `DateAdded` DATETIME NOT NULL,
  `Entity` LONGTEXT NULL,
  `Value` LONGTEXT NULL,
  `Status` LONGTEXT NULL,
  `RetryCount` INT NOT NULL,
  `Action` LONGTEXT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `LoyaltyPoints` (
  `LoyaltyPointsId` INT NOT NULL AUTO_INCREMENT,
  `CustomerNo` INT NOT NULL,
  `Points` DOUBLE NOT NULL,
  `Redeemed` DOUBLE NOT NULL,
  `CreationDate` DATETIME NOT NULL,
  `ExpiryDate` DATETIME NOT NULL,
  PRIMARY KEY (`LoyaltyPointsId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `EmailQueues` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `Subject` LONGTEXT NULL,
  `Recipients` LONGTEXT NULL,
  `Body` LONGTEXT NULL,
  `RetryCount` INT NOT NULL,
  `LastTry` DATETIME NOT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductInfoImages` (
  `ProductInfoImageId` INT NOT NULL AUTO_INCREMENT,
  `ProductInfoId` INT NOT NULL,
  `ImageName` LONGTEXT NULL,
  `SortOrder` INT NULL,
  PRIMARY KEY (`ProductInfoImageId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `BlobTransfers` (
  `BlobId` INT NOT NULL AUTO_INCREMENT,
  `Blob` LONGTEXT NULL,
  PRIMARY KEY (`BlobId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Reconciliations` (
  `ReconciliationId` INT NOT NULL AUTO_INCREMENT,
  `PaymentAccountId` INT NULL,
  `StatementDate` DATETIME NULL,
  `BeginningBalance` DECIMAL(19,4) NULL,
  `EndingBalance` DECIMAL(19,4) NULL,
  `ReconciliationComplete` TINYINT(1) NULL,
  `Comments` LONGTEXT NULL,
  `InterestPaymentId` INT NULL,
  `BankFeesPaymentId` INT NULL,
  PRIMARY KEY (`ReconciliationId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Instalments` (
  `InstalmentId` INT NOT NULL AUTO_INCREMENT,
  `PaymentPlanId` INT NOT NULL,
  `Description` LONGTEXT NULL,
  `Net` DECIMAL(19,4) NULL,
  `Vat` DECIMAL(19,4) NULL,
  `Gross` DECIMAL(19,4) NULL,
  `Comments` LONGTEXT NULL,
  `Invoiced` TINYINT(1) NULL,
  `DateInvoiced` DATETIME NULL,
  `Paid` TINYINT(1) NULL,
  `DatePaid` DATETIME NULL,
  `VatReturnId` INT NULL,
  PRIMARY KEY (`InstalmentId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PaymentPlans` (
  `PaymentPlanId` INT NOT NULL AUTO_INCREMENT,
  `OrderOrPurchaseNo` INT NOT NULL,
  PRIMARY KEY (`PaymentPlanId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `VatReturns` (
  `VatReturnId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `Comments` LONGTEXT NULL,
  `StartDate` DATETIME NULL,
  `EndDate` DATETIME NULL,
  `DueDate` DATETIME NULL,
  `SubmissionDate` DATETIME NULL,
  `VatSchemeId` INT NULL,
  `IsComplete` TINYINT(1) NULL,
  `HMRCPeriodKey` LONGTEXT NULL,
  `HMRCChargeRefNumber` LONGTEXT NULL,
  `HMRCFormBundleNumber` LONGTEXT NULL,
  `HMRCPaymentIndicator` LONGTEXT NULL,
  `HMRCProcessingDate` DATETIME NULL,
  `VatDueSales` DECIMAL(19,4) NULL,
  `VatDueAcquisitions` DECIMAL(19,4) NULL,
  `TotalVatDue` DECIMAL(19,4) NULL,
  `VatReclaimedCurrentPeriod` DECIMAL(19,4) NULL,
  `NetVatDue` DECIMAL(19,4) NULL,
  `TotalValueSalesExVat` DECIMAL(19,4) NULL,
  `TotalValuePurchasesExVat` DECIMAL(19,4) NULL,
  `TotalValueGoodsSuppliedExVat` DECIMAL(19,4) NULL,
  `TotalAcquisitionsExVat` DECIMAL(19,4) NULL,
  `VatReturnCsvData` LONGTEXT NULL,
  PRIMARY KEY (`VatReturnId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `VatSchemes` (
  `VatSchemeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  `SortOrder` INT NULL,
  PRIMARY KEY (`VatSchemeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `CreditControlActions` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ColumnAggregationMethods` (
  `AggregationMethodId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`AggregationMethodId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `Views` (
  `ViewId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`ViewId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `UserSettings` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `UserId` INT NOT NULL,
  `PropertyName` LONGTEXT NULL,
  `Value` LONGTEXT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ProductCommodityCodes` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `Code` LONGTEXT NULL,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `AssembliesComponents` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `ParentAssemblyId` INT NOT NULL,
  `ComponentSKU` INT NOT NULL,
  `SubAssemblyId` INT NULL,
  `Qty` INT NOT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PurchaseDetailDetails` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `PurchaseDetailsId` INT NOT NULL,
  `OrderDetailsId` INT NOT NULL,
  `QtyRequired` INT NOT NULL,
  `QtyReceived` INT NOT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `VatAdjustments` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `VatReturnId` INT NOT NULL,
  `Amount` DECIMAL(19,4) NOT NULL,
  `Notes` LONGTEXT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `OrderDetailStates` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `OrderDetailId` INT NOT NULL,
  `OrderDetailStateTypeId` INT NOT NULL,
  `Qty` INT NOT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `OrderDetailStateTypes` (
  `OrderDetailStateTypeId` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`OrderDetailStateTypeId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `OrderDetailStateTypeBases` (
  `Id` INT NOT NULL AUTO_INCREMENT,
  `Description` LONGTEXT NULL,
  PRIMARY KEY (`Id`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `PurchasesAssignedUsers` (
  `PurchaseId` INT NOT NULL,
  `UserId` INT NOT NULL,
  PRIMARY KEY (`PurchaseId`, `UserId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `ReportTypesMenus` (
  `ReportTypeId` INT NOT NULL,
  `MenuId` INT NOT NULL,
  PRIMARY KEY (`ReportTypeId`, `MenuId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `UsersPermissions` (
  `PermissionId` INT NOT NULL,
  `UserId` INT NOT NULL,
  PRIMARY KEY (`PermissionId`, `UserId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `OrdersAssignedUsers` (
  `OrderNo` INT NOT NULL,
  `UserId` INT NOT NULL,
  PRIMARY KEY (`OrderNo`, `UserId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE `EcommerceQueuesEntityNames` (
  `QueueId` INT NOT NULL,
  `EntityNameId` INT NOT NULL,
  PRIMARY KEY (`QueueId`, `EntityNameId`)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- The refusals the client relies on (a delete of what is in use fails; 022 turns it into its referential-integrity
-- exception): products' subcategory, manufacturer, location, commodity code and supplier, a supplier's purchases, and
-- the order lines and assembly components that name a product.
ALTER TABLE `Products`
  ADD CONSTRAINT `FK_Products_ProductSubcategories` FOREIGN KEY (`SubcategoryId`) REFERENCES `ProductSubcategories` (`SubCategoryId`),
  ADD CONSTRAINT `FK_Products_Manufacturers` FOREIGN KEY (`ManufacturerId`) REFERENCES `Manufacturers` (`ManufacturerId`),
  ADD CONSTRAINT `FK_Products_ProductLocations` FOREIGN KEY (`LocationId`) REFERENCES `ProductLocations` (`LocationId`),
  ADD CONSTRAINT `FK_Products_ProductCommodityCodes` FOREIGN KEY (`CommodityCodeId`) REFERENCES `ProductCommodityCodes` (`Id`),
  ADD CONSTRAINT `FK_Products_Suppliers` FOREIGN KEY (`SupplierId`) REFERENCES `Suppliers` (`SupplierId`);
ALTER TABLE `Purchases`
  ADD CONSTRAINT `FK_Purchases_Suppliers` FOREIGN KEY (`SupplierId`) REFERENCES `Suppliers` (`SupplierId`);
ALTER TABLE `OrderDetails`
  ADD CONSTRAINT `FK_OrderDetails_Products` FOREIGN KEY (`Sku`) REFERENCES `Products` (`SKU`);
ALTER TABLE `AssembliesComponents`
  ADD CONSTRAINT `FK_AssembliesComponents_Products` FOREIGN KEY (`ComponentSKU`) REFERENCES `Products` (`SKU`);

-- A row for every setting the server (Configuration) and the client (IXTETOR.Config) read or write; NULL where the
-- question is not answered yet (the client asks), else the plain default of its type.
INSERT INTO `Config` (`Mnemonic`, `Value`) VALUES
('SYS_DB_SERF_RAD_BOOGIE', '0'),
('BUG_REPORT_URL', ''),
('COMPANY_NAME', 'Pelviria Test Company'),
('COMPANY_START_YEAR', '2020'),
('DOCUMENT_MANAGEMENT_ENABLED', 'False'),
('DOCUMENT_MANAGEMENT_ENABLE_OUTLOOK', 'False'),
('DOCUMENT_MANAGEMENT_ROOT_PATH', ''),
('EMAIL_SENDER_DATABOT', ''),
('HELP_USE_ONLINE', 'False'),
('LABEL_PRINTER_BARCODE_FONT_NAME', ''),
('LABEL_PRINTER_COMPANY_NAME', ''),
('LABEL_PRINTER_NAME', ''),
('LABEL_PRINTER_SHOW_MANUFACTURER', 'False'),
('LOGIN_FORM_TEXT', ''),
('ORDER_DISPLAY_ALTERNATE_PRINT_MENU', 'False'),
('EPOS_NOTE_EDITOR_SPARE_FIELD_PRINT', 'False'),
('ORDER_SCHEDULE_1_GROUP_BOX_NAME', ''),
('ORDER_SCHEDULE_1_SHOW_DURATION', 'False'),
('ORDER_SCHEDULE_1_SHOW_TIME', 'False'),
('ORDER_SCHEDULE_2_ENABLED', 'False'),
('ORDER_SCHEDULE_2_GROUP_BOX_NAME', ''),
('ORDER_SCHEDULE_2_SHOW_DATE', 'False'),
('ORDER_SCHEDULE_2_SHOW_DURATION', 'False'),
('ORDER_SCHEDULE_2_SHOW_TIME', 'False'),
('SYS_DB_PT_DEFAULT_ID', '1'),
('PURCHASE_ENABLE_AUTO_PURCHASE', 'False'),
('REPORTS_HEADER_TEXT', ''),
('REPORTS_FOOTER_TEXT_1', ''),
('REPORTS_FOOTER_TEXT_2', ''),
('REPORTS_FOOTER_TEXT_3', ''),
('REPORTS_HEADER_IMAGE_PATH', ''),
('REPORTS_FOOTER_IMAGE_PATH', ''),
('REPORTS_HORIZONTAL_LINE_COLOUR', ''),
('REPORTS_LINE_ITEM_BG_COLOUR', ''),
('REPORTS_LINE_ITEM_BORDER_STYLE', ''),
('REPORTS_LINE_ITEM_BORDER_COLOUR', ''),
('REPORTS_PATH', ''),
('REPORTS_PRINT_DESPATCH_NUM_COPIES', '1'),
('REPORTS_PRINT_INVOICE_NUM_COPIES', '1'),
('REPORTS_PRINT_OUR_SKU', 'False'),
('SYS_DB_SCHEMA_VERSION', '4.0'),
('SCROLLING_MARQUEE_SHOW', 'False'),
('SMTP_AUTHENTICATION', 'False'),
('SMTP_SERVER_NAME', ''),
('SMTP_USERNAME', ''),
('SMTP_PASSWORD', ''),
('SMTP_STARTTLS', 'False'),
('SMTP_PORT', '25'),
('SYS_DB_DEFAULT_COUNTRY_CODE', 'GB'),
('SYS_DB_PS_CANCELED_ID', '1'),
('SYS_DB_PS_IN_PROGRESS_ID', '2'),
('SYS_DB_PS_ON_ORDER_ID', '3'),
('SYS_DB_PS_RECEIVED_ID', '4'),
('SYS_SRV_COMPANY_NAME', 'Pelviria Test Company'),
('SYS_SRV_COMPANY_DESCRIPTION', 'Head office'),
('SYS_SRV_CALDARIA_INSTALLED', 'False'),
('SYS_SRV_ECOMMERCE_ENABLED', 'False'),
('SYS_SRV_SERVER_NAME', NULL),
('SYS_SRV_WS_PK', ''),
('SYS_SRV_WS_TIMEOUT', '0'),
('SYS_SRV_TASK_SCHEDULER_ENABLED', 'True'),
('SYS_SRV_TASK_SCHEDULER_INTERVAL', '1'),
('SYS_SRV_TASK_SCHEDULER_TOLERANCE', '0'),
('SYS_DB_OS_IN_PROGRESS_ID', '10'),
('SYS_SRV_WS_IN_CUSTOMERS', ''),
('SYS_SRV_WS_IN_ORDERS', ''),
('SYS_SRV_WS_IN_PAYMENTS', ''),
('SYS_SRV_WS_IN_PRODUCTS', ''),
('SYS_SRV_WS_OUT_PRODUCTS', ''),
('UPDATES_ENABLED', 'False'),
('UPDATES_LAST_CHECK_DATE', NULL),
('DISCOUNT_LOYALTY_POINTS_ENABLED', 'False'),
('DISCOUNT_LOYALTY_POINTS_PRODUCT_DEFAULT', '0'),
('DISCOUNT_LOYALTY_POINTS_PER_POUND_VALUE', '0'),
('DISCOUNT_LOYALTY_POINTS_EARN_VALUE', '0'),
('DISCOUNT_LOYALTY_POINTS_EXPIRY_DAYS', '0'),
('BULK_INVOICING_DEFAULT_PAPERWORK_ID', '0'),
('CUSTOMER_POSTCODE_LOOKUPS_PIN', ''),
('CUSTOMER_POSTCODE_LOOKUPS_ENABLED', 'False'),
('CUSTOMER_POSTCODE_LOOKUPS_USERNAME', ''),
('CUSTOMER_POSTCODE_LOOKUPS_PASSWORD', ''),
('CUSTOMER_ENVELOPE_FRONT_IMAGE_PATH', ''),
('CUSTOMER_ENVELOPE_REAR_IMAGE_PATH', ''),
('CUSTOMER_ENVELOPE_PRINT_REAR', 'False'),
('CUSTOMER_ENVELOPE_PRINT_MAIL_LIST_ONLY', 'False'),
('SYS_DB_CR_DEFAULT_RELATIONSHIP', '1'),
('SYS_DB_CT_DEFAULT_TYPE', '1'),
('CUSTOMER_NEXT_CUSTOMER_NUMBER', '1'),
('CUSTOMER_URL_PREFIX', ''),
('CUSTOMER_URL_SUFFIX', ''),
('SYS_DB_CR_ACTIVE_RELATIONSHIP', '1'),
('EPOS_RECEIPT_PRINTER_SHOW_PRODUCT_SKU', 'False'),
('EPOS_ASK_USER_WHAT_TO_PRINT', 'False'),
('SYS_DB_POS_DEFAULT_TILL_CASH_DEST_ACCT', '2'),
('SYS_DB_POS_DEFAULT_TILL_CARD_DEST_ACCT', '1'),
('SYS_DB_POS_DEFAULT_TILL_CHQ_DEST_ACCT', '1'),
('SYS_DB_POS_DEFAULT_TILL_OTHER_DEST_ACCT', '1'),
('SYS_DB_POS_DEFAULT_TILL_FLOAT_ACCT', '2'),
('EPOS_NOTE_EDITOR_SHOW_SPARE_FIELD', 'False'),
('EPOS_NOTE_EDITOR_SPARE_FIELD_NAME', ''),
('EPOS_PAYMENT_FORM_OTHER_LABEL_TEXT', ''),
('EPOS_PAYMENT_FORM_SHOW_OTHER', 'False'),
('EPOS_POLE_AMOUNT_DUE_TEXT', ''),
('EPOS_POLE_CHANGE_TEXT', ''),
('EPOS_POLE_CHARACTERS_PER_LINE', '0'),
('EPOS_POLE_COM_PORT', '0'),
('EPOS_POLE_CURRENCY_CHAR', '163'),
('EPOS_POLE_INIT_COMMAND', ''),
('EPOS_POLE_LINE_COUNT', '0'),
('EPOS_POLE_PRESENT', 'False'),
('EPOS_POLE_TOTAL_TEXT', ''),
('EPOS_POLE_WELCOME_MESSAGE', ''),
('EPOS_PRINT_AUTO_PRINT_DELIVERY_LABEL', 'False'),
('EPOS_PRINT_AUTO_PRINT_DELIVERY_LABEL_COPIES', '0'),
('EPOS_PRINT_AUTO_PRINT_DELIVERY_LABEL_PRINTER', ''),
('EPOS_PRINT_AUTO_PRINT_DELIVERY_NOTE', 'False'),
('EPOS_PRINT_AUTO_PRINT_DELIVERY_NOTE_PRINTER', ''),
('EPOS_PRINT_AUTO_PRINT_ESTIMATE', 'False'),
('EPOS_PRINT_AUTO_PRINT_ESTIMATE_COPIES', '0'),
('EPOS_PRINT_AUTO_PRINT_ESTIMATE_PRINTER', ''),
('EPOS_PRINT_AUTO_PRINT_ESTIMATE_SANITISED', 'False'),
('EPOS_PRINT_AUTO_PRINT_INVOICE', 'False'),
('EPOS_PRINT_AUTO_PRINT_INVOICE_PRINTER', ''),
('EPOS_PRINT_AUTO_PRINT_INVOICE_SANITISED', 'False'),
('EPOS_PRINT_AUTO_PRINT_JOB_CARD', 'False'),
('EPOS_PRINT_AUTO_PRINT_JOB_CARD_COPIES', '0'),
('EPOS_PRINT_AUTO_PRINT_JOB_CARD_PRINTER', ''),
('EPOS_PRINT_AUTO_PRINT_QUOTE', 'False'),
('EPOS_PRINT_AUTO_PRINT_QUOTE_COPIES', '0'),
('EPOS_PRINT_AUTO_PRINT_QUOTE_PRINTER', ''),
('EPOS_PRINT_AUTO_PRINT_QUOTE_SANITISED', 'False'),
('EPOS_PRINT_AUTO_PRINT_TILL_RECEIPT', 'False'),
('EPOS_PRINT_AUTO_PRINT_Z_REPORT', 'False'),
('EPOS_PRINT_ENABLE_ADVANCED', 'False'),
('EPOS_RECEIPT_PRINTER_COL_WIDTH', '40'),
('EPOS_RECEIPT_PRINTER_CURRENCY_CHAR', '163'),
('EPOS_RECEIPT_FOOTER_1', ''),
('EPOS_RECEIPT_FOOTER_2', ''),
('EPOS_RECEIPT_FOOTER_3', ''),
('EPOS_RECEIPT_FOOTER_4', ''),
('EPOS_RECEIPT_FOOTER_5', ''),
('EPOS_RECEIPT_FOOTER_6', ''),
('EPOS_RECEIPT_FOOTER_NOTE_LINE_1', ''),
('EPOS_RECEIPT_FOOTER_NOTE_LINE_2', ''),
('EPOS_RECEIPT_HEADER_1', ''),
('EPOS_RECEIPT_HEADER_2', ''),
('EPOS_RECEIPT_HEADER_3', ''),
('EPOS_RECEIPT_HEADER_4', ''),
('EPOS_RECEIPT_HEADER_5', ''),
('EPOS_RECEIPT_HEADER_6', ''),
('EPOS_RECEIPT_PRINTER_CENTER_ALIGN_HEADER_TEXT', 'False'),
('EPOS_RECEIPT_PRINTER_CENTER_ALIGN_FOOTER_TEXT', 'False'),
('EPOS_RECEIPT_PRINTER_CENTER_ALIGN_NOTE_TEXT', 'False'),
('EPOS_RECEIPT_PRINTER_DRIVER_TYPE_ESCPOS', 'False'),
('EPOS_RECEIPT_PRINTER_FORCE_PRINT_PREVIEW', 'False'),
('EPOS_RECEIPT_PRINTER_NAME', ''),
('EPOS_RECEIPT_PRINTER_POST_PRINT_CODE', ''),
('EPOS_RECEIPT_PRINTER_PRESENT', 'False'),
('EPOS_RECEIPT_PRINT_INDIVIDUAL_LINE_ITEMS', 'False'),
('EPOS_RECEIPT_PRINTER_PRINT_LOGO', 'False'),
('EPOS_SHOW_STOCK_LEVELS', 'False'),
('EPOS_SHOW_CLOCK', 'False'),
('EPOS_SHOW_PRODUCT_BUTTONS', 'False'),
('EPOS_TILL_OPEN_STRING', ''),
('EPOS_RECEIPT_PRINTER_SHOW_PAYMENT_SUMMARY', 'False'),
('FINANCE_DEFAULT_TAX_MODE', '0'),
('FINANCE_PAYMENT_SENSE_ENABLED', 'False'),
('FINANCE_PAYMENT_SENSE_HOST_ADDRESS', ''),
('FINANCE_PAYMENT_SENSE_API_KEY', ''),
('FINANCE_PAYMENT_SENSE_TERMINAL_ID', ''),
('FINANCE_PAYMENT_SENSE_DEFAULT_ACCOUNT', '0'),
('ACCOUNTS_ENABLED', 'True'),
('FINANCE_CASHBACK_ACCOUNT_ID', '2'),
('IS_VAT_REGISTERED', NULL),
('FINANCE_REGIONAL_COUNTRY_ID', '1'),
('FINANCE_REGIONAL_CURRENCY_UNICODE_SYMBOL', '£'),
('FINANCE_REGIONAL_CURRENCY_ISO4217_CODE', 'GBP'),
('FINANCE_REGIONAL_TAX_NAME', 'VAT'),
('SYS_DB_FIN_TILL_HUMAN_ACCT_ID', '3'),
('FINANCE_CREDIT_CONTROL_ENABLED', NULL),
('FINANCE_CREDIT_NO_CREDIT_ACTION_ID', '1'),
('FINANCE_CREDIT_INSUFFICIENT_CREDIT_ACTION_ID', '1'),
('FINANCE_CREDIT_OVERDUE_CREDIT_ACTION_ID', '1'),
('FINANCE_CREDIT_ON_STOP_CREDIT_ACTION_ID', '1'),
('FINANCE_CREDIT_NO_CREDIT_ACTION_OVERRIDABLE', NULL),
('FINANCE_CREDIT_INSUFFICIENT_ACTION_OVERRIDABLE', NULL),
('FINANCE_CREDIT_OVERDUE_CREDIT_ACTION_OVERRIDABLE', NULL),
('FINANCE_CREDIT_ON_STOP_CREDIT_ACTION_OVERRIDABLE', NULL),
('SYS_DB_OT_SHOP_SALE_ID', '2'),
('PRODUCT_INFO_IMAGES_USE_BLOBS', 'False'),
('PRODUCT_INFO_IMAGE_RESIZE', 'False'),
('PRODUCT_INFO_IMAGE_RESIZE_SAVE_JPG', 'False'),
('STOCK_PUBLISH_LABEL', ''),
('PRODUCT_INFO_IMAGE_RESIZE_BG_COLOUR', '0'),
('PRODUCT_INFO_IMAGE_RESIZE_BORDER_PADDING', '0'),
('PRODUCT_INFO_IMAGE_RESIZE_HEIGHT', 'False'),
('PRODUCT_INFO_IMAGE_RESIZE_HEIGHT_SIZE', '0'),
('PRODUCT_INFO_IMAGE_RESIZE_JPG_COMPRESSION', '0'),
('PRODUCT_INFO_IMAGE_RESIZE_MAKE_SQUARE', 'False'),
('PRODUCT_INFO_USE_INLINE_HTML_STYLES', 'False'),
('PRODUCT_INFO_IMAGE_RESIZE_SQUARE_SIZE', '0'),
('PRODUCT_INFO_IMAGE_RESIZE_WIDTH', 'False'),
('PRODUCT_INFO_IMAGE_RESIZE_WIDTH_SIZE', '0'),
('ASSY_BOM_ENABLED', 'False'),
('ASSY_VERSIONS_USE_SAME_SELL_PRICE', 'False'),
('PRODUCT_EDITOR_COST_PRICE_CHANGES_MARGIN', 'False'),
('ASSY_AUTO_CALC_COST_PRICE', 'False'),
('STOCK_ALLOCATION_MODE', 'manual'),
('SYS_SRV_AUTHORISED_LOCAL', 'True'),
('SYS_SRV_AUTHORISED_CLOUD', 'False'),
('SYS_SRV_HIDDEN', 'False'),
('SYS_SRV_PUBLIC_IP_PORT', '0'),
('SYS_SRV_PUBLIC_IP', NULL),
('SYS_SRV_SUB_CACHE_DATE', NULL),
('PRODUCT_INFO_LOCAL_CSS', ''),
('FINANCE_VAT_DEFAULT_SCHEME', '1'),
('FINANCE_HMRC_AUTH_TOKEN', ''),
('FINANCE_HMRC_REFRESH_TOKEN', ''),
('FINANCE_HMRC_VAT_REG_NO', ''),
('FINANCE_REC_DEFAULT_INTEREST_ORDER_TYPE_ID', '1'),
('FINANCE_REC_DEFAULT_BANK_FEES_PURCHASE_TYPE_ID', '1'),
('SYS_DB_LAST_SCHEMA_UPDATE', NULL),
('SYS_SRV_GUID', NULL),
('SYS_SRV_FIRST_RUN_DATE', NULL),
('SYS_SRV_ROOT_PATH', NULL),
('SYS_SRV_DISCOVERY_LISTENER_START_PORT', ''),
('SYS_SRV_DISCOVERY_LISTENER_END_PORT', ''),
('SYS_SRV_LOCAL_PREFERRED_IP_PORT', '0'),
('SYS_SRV_CLOUD_REGISTRATION_INTERVAL', '15');

-- The server's own user (Configuration.SystemUserPassword reads UserId -1; its password is set at the first start) and the
-- administrator the README names (Administrator / pelviria, stored as IXTETOR.Users.MakeHash stores it).
INSERT INTO `Users` (`UserId`, `UserName`, `Password`, `Active`, `ReceiveAllInternalNotes`, `AllowPelviriaCloudAccess`) VALUES
(-1, 'system', NULL, 1, 0, 0),
(1, 'Administrator', '172132153262451410038125702081142592283', 1, 0, 0);

-- Permission categories (18 holds the paperwork permissions the report designer adds).
INSERT INTO `PermissionCategories` (`CategoryId`, `Description`) VALUES
(1, 'General'),
(2, 'Customer list columns'),
(3, 'Supplier list columns'),
(4, 'Stock list columns'),
(18, 'Paperwork');

-- Every permission the client checks by mnemonic.
INSERT INTO `Permissions` (`PermissionId`, `Mnemonic`, `Description`, `CategoryId`) VALUES
(1, 'ACCESS_MANAGEMENT_REPORTS', 'Access management reports', 1),
(2, 'ALLOW_ACCESS_ACCOUNTS', 'Allow access accounts', 1),
(3, 'ALLOW_ACCESS_ADVANCED_PAYMENTS', 'Allow access advanced payments', 1),
(4, 'ALLOW_ACCESS_CUSTOMERS', 'Allow access customers', 1),
(5, 'ALLOW_ACCESS_END_OF_DAY_REPORT', 'Allow access end of day report', 1),
(6, 'ALLOW_ACCESS_EPOS', 'Allow access epos', 1),
(7, 'ALLOW_ACCESS_KNOWLEDGEBASE', 'Allow access knowledgebase', 1),
(8, 'ALLOW_ACCESS_OPTIONS', 'Allow access options', 1),
(9, 'ALLOW_ACCESS_OPTIONS_CUSTOMERS', 'Allow access options customers', 1),
(10, 'ALLOW_ACCESS_OPTIONS_DEFAULT_MARGINS', 'Allow access options default margins', 1),
(11, 'ALLOW_ACCESS_OPTIONS_DOCUMENT_MANAGEMENT', 'Allow access options document management', 1),
(12, 'ALLOW_ACCESS_OPTIONS_EMAIL', 'Allow access options email', 1),
(13, 'ALLOW_ACCESS_OPTIONS_EPOS', 'Allow access options epos', 1),
(14, 'ALLOW_ACCESS_OPTIONS_FINANCE', 'Allow access options finance', 1),
(15, 'ALLOW_ACCESS_OPTIONS_GENERAL', 'Allow access options general', 1),
(16, 'ALLOW_ACCESS_OPTIONS_ORDER_STATUS', 'Allow access options order status', 1),
(17, 'ALLOW_ACCESS_OPTIONS_ORDER_TYPES', 'Allow access options order types', 1),
(18, 'ALLOW_ACCESS_OPTIONS_PRODUCTS', 'Allow access options products', 1),
(19, 'ALLOW_ACCESS_OPTIONS_PURCHASING', 'Allow access options purchasing', 1),
(20, 'ALLOW_ACCESS_OPTIONS_REPORTS', 'Allow access options reports', 1),
(21, 'ALLOW_ACCESS_OPTIONS_TERMS', 'Allow access options terms', 1),
(22, 'ALLOW_ACCESS_OPTIONS_VAT', 'Allow access options vat', 1),
(23, 'ALLOW_ACCESS_ORDERS', 'Allow access orders', 1),
(24, 'ALLOW_ACCESS_PURCHASING', 'Allow access purchasing', 1),
(25, 'ALLOW_ACCESS_REPORTS_PRODUCTION', 'Allow access reports production', 1),
(26, 'ALLOW_ACCESS_STOCK', 'Allow access stock', 1),
(27, 'ALLOW_ACCESS_SUPPLIERS', 'Allow access suppliers', 1),
(28, 'ALLOW_ACCESS_TASK_SCHEDULER', 'Allow access task scheduler', 1),
(29, 'ALLOW_ACCESS_TASK_SCHEDULER_BACKUP_CREATE', 'Allow access task scheduler backup create', 1),
(30, 'ALLOW_ACCESS_TASK_SCHEDULER_BACKUP_EDIT', 'Allow access task scheduler backup edit', 1),
(31, 'ALLOW_ACCESS_TASK_SCHEDULER_ORDERS_CREATE', 'Allow access task scheduler orders create', 1),
(32, 'ALLOW_ACCESS_TASK_SCHEDULER_ORDERS_EDIT', 'Allow access task scheduler orders edit', 1),
(33, 'ALLOW_ACCESS_TASK_SCHEDULER_PURCHASES_CREATE', 'Allow access task scheduler purchases create', 1),
(34, 'ALLOW_ACCESS_TASK_SCHEDULER_PURCHASES_EDIT', 'Allow access task scheduler purchases edit', 1),
(35, 'ALLOW_COMPLETE_ORDER', 'Allow complete order', 1),
(36, 'ALLOW_CUSTOMERS_COLUMN_ADDRESS_1', 'Allow customers column address 1', 2),
(37, 'ALLOW_CUSTOMERS_COLUMN_ADDRESS_2', 'Allow customers column address 2', 2),
(38, 'ALLOW_CUSTOMERS_COLUMN_ADDRESS_3', 'Allow customers column address 3', 2),
(39, 'ALLOW_CUSTOMERS_COLUMN_AVAILABLE_BALANCE', 'Allow customers column available balance', 2),
(40, 'ALLOW_CUSTOMERS_COLUMN_COMPANY_NAME', 'Allow customers column company name', 2),
(41, 'ALLOW_CUSTOMERS_COLUMN_COUNTRY', 'Allow customers column country', 2),
(42, 'ALLOW_CUSTOMERS_COLUMN_COUNTY', 'Allow customers column county', 2),
(43, 'ALLOW_CUSTOMERS_COLUMN_CREDIT_LIMIT', 'Allow customers column credit limit', 2),
(44, 'ALLOW_CUSTOMERS_COLUMN_DEL_ADDRESS_1', 'Allow customers column del address 1', 2),
(45, 'ALLOW_CUSTOMERS_COLUMN_DEL_ADDRESS_2', 'Allow customers column del address 2', 2),
(46, 'ALLOW_CUSTOMERS_COLUMN_DEL_ADDRESS_3', 'Allow customers column del address 3', 2),
(47, 'ALLOW_CUSTOMERS_COLUMN_DEL_COMPANY', 'Allow customers column del company', 2),
(48, 'ALLOW_CUSTOMERS_COLUMN_DEL_COUNTRY', 'Allow customers column del country', 2),
(49, 'ALLOW_CUSTOMERS_COLUMN_DEL_COUNTY', 'Allow customers column del county', 2),
(50, 'ALLOW_CUSTOMERS_COLUMN_DEL_DEPARTMENT', 'Allow customers column del department', 2),
(51, 'ALLOW_CUSTOMERS_COLUMN_DEL_EMAIL', 'Allow customers column del email', 2),
(52, 'ALLOW_CUSTOMERS_COLUMN_DEL_FIRST_NAME', 'Allow customers column del first name', 2),
(53, 'ALLOW_CUSTOMERS_COLUMN_DEL_JOB_TITLE', 'Allow customers column del job title', 2),
(54, 'ALLOW_CUSTOMERS_COLUMN_DEL_POSTCODE', 'Allow customers column del postcode', 2),
(55, 'ALLOW_CUSTOMERS_COLUMN_DEL_SURNAME', 'Allow customers column del surname', 2),
(56, 'ALLOW_CUSTOMERS_COLUMN_DEL_TELEPHONE', 'Allow customers column del telephone', 2),
(57, 'ALLOW_CUSTOMERS_COLUMN_DEL_TITLE', 'Allow customers column del title', 2),
(58, 'ALLOW_CUSTOMERS_COLUMN_DEL_TOWN', 'Allow customers column del town', 2),
(59, 'ALLOW_CUSTOMERS_COLUMN_DEPARTMENT', 'Allow customers column department', 2),
(60, 'ALLOW_CUSTOMERS_COLUMN_EMAIL', 'Allow customers column email', 2),
(61, 'ALLOW_CUSTOMERS_COLUMN_FAX', 'Allow customers column fax', 2),
(62, 'ALLOW_CUSTOMERS_COLUMN_FIRST_NAME', 'Allow customers column first name', 2),
(63, 'ALLOW_CUSTOMERS_COLUMN_HOME_TEL', 'Allow customers column home tel', 2),
(64, 'ALLOW_CUSTOMERS_COLUMN_JOB_TITLE', 'Allow customers column job title', 2),
(65, 'ALLOW_CUSTOMERS_COLUMN_MOBILE', 'Allow customers column mobile', 2),
(66, 'ALLOW_CUSTOMERS_COLUMN_NEWSLETTER', 'Allow customers column newsletter', 2),
(67, 'ALLOW_CUSTOMERS_COLUMN_NO', 'Allow customers column no', 2),
(68, 'ALLOW_CUSTOMERS_COLUMN_NOTES', 'Allow customers column notes', 2),
(69, 'ALLOW_CUSTOMERS_COLUMN_ON_STOP', 'Allow customers column on stop', 2),
(70, 'ALLOW_CUSTOMERS_COLUMN_OTHER_TEL', 'Allow customers column other tel', 2),
(71, 'ALLOW_CUSTOMERS_COLUMN_PAYMENT_TERMS', 'Allow customers column payment terms', 2),
(72, 'ALLOW_CUSTOMERS_COLUMN_PERCENTAGE_DISCOUNT', 'Allow customers column percentage discount', 2),
(73, 'ALLOW_CUSTOMERS_COLUMN_POSTCODE', 'Allow customers column postcode', 2),
(74, 'ALLOW_CUSTOMERS_COLUMN_RELATIONSHIP', 'Allow customers column relationship', 2),
(75, 'ALLOW_CUSTOMERS_COLUMN_SURNAME', 'Allow customers column surname', 2),
(76, 'ALLOW_CUSTOMERS_COLUMN_TITLE', 'Allow customers column title', 2),
(77, 'ALLOW_CUSTOMERS_COLUMN_TOTAL_SPEND', 'Allow customers column total spend', 2),
(78, 'ALLOW_CUSTOMERS_COLUMN_TOWN', 'Allow customers column town', 2),
(79, 'ALLOW_CUSTOMERS_COLUMN_TRADE_ACCOUNT', 'Allow customers column trade account', 2),
(80, 'ALLOW_CUSTOMERS_COLUMN_TYPE', 'Allow customers column type', 2),
(81, 'ALLOW_CUSTOMERS_COLUMN_WORK_TEL', 'Allow customers column work tel', 2),
(82, 'ALLOW_EDIT_MANUFACTURERS', 'Allow edit manufacturers', 1),
(83, 'ALLOW_EDIT_PRODUCT_LOCATIONS', 'Allow edit product locations', 1),
(84, 'ALLOW_EXPORT_ALL_TRANSACTIONS', 'Allow export all transactions', 1),
(85, 'ALLOW_EXPORT_CUSTOMER', 'Allow export customer', 1),
(86, 'ALLOW_EXPORT_PRODUCTS', 'Allow export products', 1),
(87, 'ALLOW_EXPORT_PURCHASES', 'Allow export purchases', 1),
(88, 'ALLOW_EXPORT_SALES', 'Allow export sales', 1),
(89, 'ALLOW_IMPORT_CUSTOMER', 'Allow import customer', 1),
(90, 'ALLOW_IMPORT_PRODUCTS', 'Allow import products', 1),
(91, 'ALLOW_KNOWLEDGEBASE_DELETE', 'Allow knowledgebase delete', 1),
(92, 'ALLOW_MODIFY_CUSTOMER_ACCOUNT', 'Allow modify customer account', 1),
(93, 'ALLOW_ORDERS_COLUMN_COMMENTS', 'Allow orders column comments', 4),
(94, 'ALLOW_ORDERS_COLUMN_COMPANY', 'Allow orders column company', 4),
(95, 'ALLOW_ORDERS_COLUMN_CUSTOMER_REF', 'Allow orders column customer ref', 4),
(96, 'ALLOW_ORDERS_COLUMN_DATE_DUE', 'Allow orders column date due', 4),
(97, 'ALLOW_ORDERS_COLUMN_DATE_INVOICED', 'Allow orders column date invoiced', 4),
(98, 'ALLOW_ORDERS_COLUMN_DATE_ORDERED', 'Allow orders column date ordered', 4),
(99, 'ALLOW_ORDERS_COLUMN_DATE_PAID', 'Allow orders column date paid', 4),
(100, 'ALLOW_ORDERS_COLUMN_DATE_RAISED', 'Allow orders column date raised', 4),
(101, 'ALLOW_ORDERS_COLUMN_DURATION', 'Allow orders column duration', 4),
(102, 'ALLOW_ORDERS_COLUMN_FIRSTNAME', 'Allow orders column firstname', 4),
(103, 'ALLOW_ORDERS_COLUMN_GROSS_VALUE', 'Allow orders column gross value', 4),
(104, 'ALLOW_ORDERS_COLUMN_INVOICED', 'Allow orders column invoiced', 4),
(105, 'ALLOW_ORDERS_COLUMN_NET_VALUE', 'Allow orders column net value', 4),
(106, 'ALLOW_ORDERS_COLUMN_ORDER_NO', 'Allow orders column order no', 4),
(107, 'ALLOW_ORDERS_COLUMN_ORDER_TYPE', 'Allow orders column order type', 4),
(108, 'ALLOW_ORDERS_COLUMN_PAID', 'Allow orders column paid', 4),
(109, 'ALLOW_ORDERS_COLUMN_SCHEDULED', 'Allow orders column scheduled', 4),
(110, 'ALLOW_ORDERS_COLUMN_STATUS', 'Allow orders column status', 4),
(111, 'ALLOW_ORDERS_COLUMN_SURNAME', 'Allow orders column surname', 4),
(112, 'ALLOW_ORDERS_COLUMN_TIME_DUE', 'Allow orders column time due', 4),
(113, 'ALLOW_ORDERS_COLUMN_VAT_VALUE', 'Allow orders column vat value', 4),
(114, 'ALLOW_POS_USER_DO_RETURN', 'Allow pos user do return', 1),
(115, 'ALLOW_PRODUCTS_COLUMN_ALLOC_FREE', 'Allow products column alloc free', 4),
(116, 'ALLOW_PRODUCTS_COLUMN_CATEGORY', 'Allow products column category', 4),
(117, 'ALLOW_PRODUCTS_COLUMN_CONDITION', 'Allow products column condition', 4),
(118, 'ALLOW_PRODUCTS_COLUMN_CONDITION_NOTES', 'Allow products column condition notes', 4),
(119, 'ALLOW_PRODUCTS_COLUMN_COST_PRICE', 'Allow products column cost price', 4),
(120, 'ALLOW_PRODUCTS_COLUMN_DESCRIPTION', 'Allow products column description', 4),
(121, 'ALLOW_PRODUCTS_COLUMN_EAN', 'Allow products column ean', 4),
(122, 'ALLOW_PRODUCTS_COLUMN_INC_VAT_PRICE', 'Allow products column inc vat price', 4),
(123, 'ALLOW_PRODUCTS_COLUMN_INFO', 'Allow products column info', 4),
(124, 'ALLOW_PRODUCTS_COLUMN_LAST_PRICED', 'Allow products column last priced', 4),
(125, 'ALLOW_PRODUCTS_COLUMN_LAST_STOCK_CHECK', 'Allow products column last stock check', 4),
(126, 'ALLOW_PRODUCTS_COLUMN_LOCATION', 'Allow products column location', 4),
(127, 'ALLOW_PRODUCTS_COLUMN_LOYALTY_POINTS', 'Allow products column loyalty points', 4),
(128, 'ALLOW_PRODUCTS_COLUMN_MANUFACTURER', 'Allow products column manufacturer', 4),
(129, 'ALLOW_PRODUCTS_COLUMN_MANUFACTURER_SKU', 'Allow products column manufacturer sku', 4),
(130, 'ALLOW_PRODUCTS_COLUMN_MIN_STOCK_LEVEL', 'Allow products column min stock level', 4),
(131, 'ALLOW_PRODUCTS_COLUMN_NOTES', 'Allow products column notes', 4),
(132, 'ALLOW_PRODUCTS_COLUMN_ON_HAND', 'Allow products column on hand', 4),
(133, 'ALLOW_PRODUCTS_COLUMN_OUR_SKU', 'Allow products column our sku', 4),
(134, 'ALLOW_PRODUCTS_COLUMN_PUBLISHED', 'Allow products column published', 4),
(135, 'ALLOW_PRODUCTS_COLUMN_REORDER_QTY', 'Allow products column reorder qty', 4),
(136, 'ALLOW_PRODUCTS_COLUMN_REORDER_WHEN_LOW', 'Allow products column reorder when low', 4),
(137, 'ALLOW_PRODUCTS_COLUMN_RETAIL_MARGIN', 'Allow products column retail margin', 4),
(138, 'ALLOW_PRODUCTS_COLUMN_RETAIL_PRICE', 'Allow products column retail price', 4),
(139, 'ALLOW_PRODUCTS_COLUMN_SKU', 'Allow products column sku', 4),
(140, 'ALLOW_PRODUCTS_COLUMN_SUBCATEGORY', 'Allow products column subcategory', 4),
(141, 'ALLOW_PRODUCTS_COLUMN_SUPPLIER', 'Allow products column supplier', 4),
(142, 'ALLOW_PRODUCTS_COLUMN_SUPPLIER_SKU', 'Allow products column supplier sku', 4),
(143, 'ALLOW_PRODUCTS_COLUMN_TAGS', 'Allow products column tags', 4),
(144, 'ALLOW_PRODUCTS_COLUMN_TRADE_MARGIN', 'Allow products column trade margin', 4),
(145, 'ALLOW_PRODUCTS_COLUMN_TRADE_PRICE', 'Allow products column trade price', 4),
(146, 'ALLOW_PRODUCTS_COLUMN_WEIGHT', 'Allow products column weight', 4),
(147, 'ALLOW_PRODUCTS_EDIT_CHANNEL_MANAGER', 'Allow products edit channel manager', 1),
(148, 'ALLOW_PRODUCTS_VIEW_CHANNEL_MANAGER', 'Allow products view channel manager', 1),
(149, 'ALLOW_PURCHASES_COLUMN_COMMENTS', 'Allow purchases column comments', 4),
(150, 'ALLOW_PURCHASES_COLUMN_DATE_CREATED', 'Allow purchases column date created', 4),
(151, 'ALLOW_PURCHASES_COLUMN_DATE_EXPECTED', 'Allow purchases column date expected', 4),
(152, 'ALLOW_PURCHASES_COLUMN_DATE_INVOICED', 'Allow purchases column date invoiced', 4),
(153, 'ALLOW_PURCHASES_COLUMN_DATE_ORDERED', 'Allow purchases column date ordered', 4),
(154, 'ALLOW_PURCHASES_COLUMN_DATE_PAID', 'Allow purchases column date paid', 4),
(155, 'ALLOW_PURCHASES_COLUMN_DATE_PAYMENT_DUE', 'Allow purchases column date payment due', 4),
(156, 'ALLOW_PURCHASES_COLUMN_DATE_RECEIVED', 'Allow purchases column date received', 4),
(157, 'ALLOW_PURCHASES_COLUMN_DATE_REQUIRED', 'Allow purchases column date required', 4),
(158, 'ALLOW_PURCHASES_COLUMN_GROSS_VALUE', 'Allow purchases column gross value', 4),
(159, 'ALLOW_PURCHASES_COLUMN_NET_VALUE', 'Allow purchases column net value', 4),
(160, 'ALLOW_PURCHASES_COLUMN_NOTES_TO_SUPPLIER', 'Allow purchases column notes to supplier', 4),
(161, 'ALLOW_PURCHASES_COLUMN_PAID', 'Allow purchases column paid', 4),
(162, 'ALLOW_PURCHASES_COLUMN_PAYMENT_TERMS', 'Allow purchases column payment terms', 4),
(163, 'ALLOW_PURCHASES_COLUMN_PURCHASE_NO', 'Allow purchases column purchase no', 4),
(164, 'ALLOW_PURCHASES_COLUMN_PURCHASE_TYPE', 'Allow purchases column purchase type', 4),
(165, 'ALLOW_PURCHASES_COLUMN_STATUS', 'Allow purchases column status', 4),
(166, 'ALLOW_PURCHASES_COLUMN_SUPPLIER', 'Allow purchases column supplier', 4),
(167, 'ALLOW_PURCHASES_COLUMN_SUPPLIER_INVOICE_NO', 'Allow purchases column supplier invoice no', 4),
(168, 'ALLOW_PURCHASES_COLUMN_SUPPLIER_REF', 'Allow purchases column supplier ref', 4),
(169, 'ALLOW_PURCHASES_COLUMN_VAT_VALUE', 'Allow purchases column vat value', 4),
(170, 'ALLOW_RECEIVE_PURCHASE', 'Allow receive purchase', 1),
(171, 'ALLOW_RUN_PRICE_CHECKER', 'Allow run price checker', 1),
(172, 'ALLOW_SECURITY_EDIT_SERVER', 'Allow security edit server', 1),
(173, 'ALLOW_STOCK_EDIT', 'Allow stock edit', 1),
(174, 'ALLOW_UPLOAD_WEB_UPDATES', 'Allow upload web updates', 1),
(175, 'ALLOW_USER_CREATE_ORDER_PAYMENT_PLAN', 'Allow user create order payment plan', 1),
(176, 'ALLOW_USER_CREATE_PURCHASE_PAYMENT_PLAN', 'Allow user create purchase payment plan', 1),
(177, 'ALLOW_USER_DEBUG', 'Allow user debug', 1),
(178, 'ALLOW_USER_DONT_ASK_AGAIN', 'Allow user dont ask again', 1),
(179, 'ALLOW_USER_DO_BACKUPS', 'Allow user do backups', 1),
(180, 'ALLOW_USER_DO_RESTORES', 'Allow user do restores', 1),
(181, 'ALLOW_USER_EDIT_REPORTS', 'Allow user edit reports', 1),
(182, 'ALLOW_USER_EDIT_REPORT_DATA', 'Allow user edit report data', 1),
(183, 'ALLOW_USER_GIVE_ORDER_DISCOUNTS', 'Allow user give order discounts', 1),
(184, 'ALLOW_USER_GIVE_POS_DISCOUNTS', 'Allow user give pos discounts', 1),
(185, 'ALLOW_USER_HISTORY', 'Allow user history', 1),
(186, 'ALLOW_USER_MANAGEMENT', 'Allow user management', 1),
(187, 'ALLOW_USER_OPEN_TILL', 'Allow user open till', 1),
(188, 'ALLOW_USER_OVERRIDE_CREDIT_CONTROL_WARNING', 'Allow user override credit control warning', 1),
(189, 'ALLOW_USER_SET_ORDER_INVOICED', 'Allow user set order invoiced', 1),
(190, 'ALLOW_USER_VIEW_EDIT_VAT_ADJUSTMENTS', 'Allow user view edit vat adjustments', 1),
(191, 'ALLOW_USER_VIEW_EDIT_VAT_RETURN', 'Allow user view edit vat return', 1);

-- The administrator holds every permission.
INSERT INTO `UsersPermissions` (`PermissionId`, `UserId`) VALUES
(1, 1),
(2, 1),
(3, 1),
(4, 1),
(5, 1),
(6, 1),
(7, 1),
(8, 1),
(9, 1),
(10, 1),
(11, 1),
(12, 1),
(13, 1),
(14, 1),
(15, 1),
(16, 1),
(17, 1),
(18, 1),
(19, 1),
(20, 1),
(21, 1),
(22, 1),
(23, 1),
(24, 1),
(25, 1),
(26, 1),
(27, 1),
(28, 1),
(29, 1),
(30, 1),
(31, 1),
(32, 1),
(33, 1),
(34, 1),
(35, 1),
(36, 1),
(37, 1),
(38, 1),
(39, 1),
(40, 1),
(41, 1),
(42, 1),
(43, 1),
(44, 1),
(45, 1),
(46, 1),
(47, 1),
(48, 1),
(49, 1),
(50, 1),
(51, 1),
(52, 1),
(53, 1),
(54, 1),
(55, 1),
(56, 1),
(57, 1),
(58, 1),
(59, 1),
(60, 1),
(61, 1),
(62, 1),
(63, 1),
(64, 1),
(65, 1),
(66, 1),
(67, 1),
(68, 1),
(69, 1),
(70, 1),
(71, 1),
(72, 1),
(73, 1),
(74, 1),
(75, 1),
(76, 1),
(77, 1),
(78, 1),
(79, 1),
(80, 1),
(81, 1),
(82, 1),
(83, 1),
(84, 1),
(85, 1),
(86, 1),
(87, 1),
(88, 1),
(89, 1),
(90, 1),
(91, 1),
(92, 1),
(93, 1),
(94, 1),
(95, 1),
(96, 1),
(97, 1),
(98, 1),
(99, 1),
(100, 1),
(101, 1),
(102, 1),
(103, 1),
(104, 1),
(105, 1),
(106, 1),
(107, 1),
(108, 1),
(109, 1),
(110, 1),
(111, 1),
(112, 1),
(113, 1),
(114, 1),
(115, 1),
(116, 1),
(117, 1),
(118, 1),
(119, 1),
(120, 1),
(121, 1),
(122, 1),
(123, 1),
(124, 1),
(125, 1),
(126, 1),
(127, 1),
(128, 1),
(129, 1),
(130, 1),
(131, 1),
(132, 1),
(133, 1),
(134, 1),
(135, 1),
(136, 1),
(137, 1),
(138, 1),
(139, 1),
(140, 1),
(141, 1),
(142, 1),
(143, 1),
(144, 1),
(145, 1),
(146, 1),
(147, 1),
(148, 1),
(149, 1),
(150, 1),
(151, 1),
(152, 1),
(153, 1),
(154, 1),
(155, 1),
(156, 1),
(157, 1),
(158, 1),
(159, 1),
(160, 1),
(161, 1),
(162, 1),
(163, 1),
(164, 1),
(165, 1),
(166, 1),
(167, 1),
(168, 1),
(169, 1),
(170, 1),
(171, 1),
(172, 1),
(173, 1),
(174, 1),
(175, 1),
(176, 1),
(177, 1),
(178, 1),
(179, 1),
(180, 1),
(181, 1),
(182, 1),
(183, 1),
(184, 1),
(185, 1),
(186, 1),
(187, 1),
(188, 1),
(189, 1),
(190, 1),
(191, 1);

-- Order status types (IXTETOR.Orders.Statuses.StatusTypes).
INSERT INTO `OrderStatusTypes` (`OrderStatusTypeId`, `Description`) VALUES
(1, 'Quote'),
(2, 'Active'),
(3, 'Inactive'),
(4, 'Complete');

-- The system's reserved order statuses (SystemReservedStatuses).
INSERT INTO `OrderStatuses` (`OrderStatusId`, `Description`, `OrderStatusTypeId`, `System`, `DefaultType`) VALUES
(1, 'Delivery', 2, 1, 0),
(2, 'Awaiting Parts', 2, 1, 0),
(6, 'Complete', 4, 1, 1),
(7, 'Quote Completed', 4, 1, 0),
(9, 'Cancelled', 3, 1, 1),
(10, 'In Progress', 2, 1, 0),
(11, 'New Order', 2, 1, 1),
(13, 'Quote In Progress', 1, 1, 1);

-- Order types (SYS_DB_OT_SHOP_SALE_ID names the shop sale).
INSERT INTO `OrderTypes` (`OrderTypeId`, `Description`) VALUES
(1, 'Order'),
(2, 'Shop Sale');

-- Order line statuses (Pelviria.Shared.OrderDetailStatus).
INSERT INTO `OrderDetailStatus` (`OrderDetailStatusId`, `Description`, `ItemOrder`) VALUES
(1, 'Picking', 1),
(3, 'On Order', 3),
(4, 'Waiting To Go', 4),
(5, 'Delivered', 5),
(6, 'Purchasing', 6),
(7, 'Returned', 7),
(8, 'Waiting For Parts', 8),
(9, 'Assembling', 9),
(10, 'Fulfilled', 10),
(11, 'Various', 11),
(12, 'Kitted', 12);

-- Order line state types (Pelviria.Shared.OrderDetailStates).
INSERT INTO `OrderDetailStateTypes` (`OrderDetailStateTypeId`, `Description`) VALUES
(1, 'Purchasing'),
(2, 'On Order'),
(3, 'Waiting For Parts'),
(4, 'Picking'),
(5, 'Assembling'),
(6, 'Waiting To Go'),
(7, 'Delivered'),
(8, 'Fulfilled'),
(9, 'Returned'),
(10, 'Kitted');

-- The same states as bases.
INSERT INTO `OrderDetailStateTypeBases` (`Id`, `Description`) VALUES
(1, 'Purchasing'),
(2, 'On Order'),
(3, 'Waiting For Parts'),
(4, 'Picking'),
(5, 'Assembling'),
(6, 'Waiting To Go'),
(7, 'Delivered'),
(8, 'Fulfilled'),
(9, 'Returned'),
(10, 'Kitted');

-- Purchase statuses (IXTETOR.Purchases.Status, SYS_DB_PS_*_ID).
INSERT INTO `PurchaseStatuses` (`PurchaseStatusId`, `Description`, `ItemOrder`) VALUES
(1, 'Cancelled', 1),
(2, 'In Progress', 2),
(3, 'On Order', 3),
(4, 'Received', 4);

-- Purchase types (SYS_DB_PT_DEFAULT_ID names the default).
INSERT INTO `PurchaseTypes` (`PurchaseTypeId`, `IsVatable`, `Description`, `PurchaseTypeCode`) VALUES
(1, 1, 'Stock', 1),
(2, 1, 'Expenses', 2);

-- Payment types (IXTETOR.Enums.Payment.PaymentTypeLookup).
INSERT INTO `PaymentTypes` (`PaymentTypeId`, `Description`) VALUES
(1, 'Customer Payment'),
(2, 'Supplier Payment'),
(3, 'Transfer');

-- Payment method types (IXTETOR.Payments.PaymentMethodTypes).
INSERT INTO `PaymentMethodTypes` (`PaymentMethodTypeId`, `Description`) VALUES
(1, 'Cash'),
(2, 'Card'),
(3, 'Cheque'),
(4, 'Other');

-- Payment methods (IXTETOR.Enums.Payment.PaymentMethodLookup).
INSERT INTO `PaymentMethods` (`PaymentMethodsId`, `Description`, `PaymentMethodTypeId`, `Active`) VALUES
(1, 'Cash', 1, 1),
(2, 'Cheque', 3, 1),
(3, 'Internal Account Transfer', 4, 1),
(7, 'Card', 2, 1),
(8, 'Other', 4, 1);

-- Accountant's account types.
INSERT INTO `PaymentAccountAccountantTypes` (`AccountAccountantTypeId`, `Description`) VALUES
(1, 'Asset'),
(2, 'Liability');

-- Account types (3 the tills' type, SYS_DB_FIN_TILL_HUMAN_ACCT_ID; 4 System, PaymentAccount.AccountTypes.System).
INSERT INTO `PaymentAccountHumanTypes` (`AccountHumanTypeId`, `HumanDescription`, `AccountantAccountType`, `IsPhysicalAccount`, `ReadOnly`) VALUES
(1, 'Bank Account', 1, 1, 0),
(2, 'Cash', 1, 1, 0),
(3, 'Till', 1, 1, 1),
(4, 'System', 1, 0, 1);

-- Payment accounts (2 takes cashback, FINANCE_CASHBACK_ACCOUNT_ID; the tills' default accounts, SYS_DB_POS_DEFAULT_TILL_*).
INSERT INTO `PaymentAccounts` (`PaymentAccountId`, `Description`, `Active`, `AccountType`, `OpeningBalance`) VALUES
(1, 'Bank Account', 1, 1, 0),
(2, 'Cash', 1, 2, 0);

-- Payment terms (the lowest id is the default, Payments.Terms.Default; customer imports name 1).
INSERT INTO `PaymentTerms` (`PaymentTermsId`, `Description`, `PaymentDays`) VALUES
(1, '30 Days', 30);

-- Tax rates.
INSERT INTO `TaxRates` (`TaxId`, `Code`, `Rate`, `IsDefaultTaxCode`, `TaxDescription`) VALUES
(1, 'S', 20.0, 1, 'Standard'),
(2, 'Z', 0.0, 0, 'Zero rated'),
(3, 'E', 0.0, 0, 'Exempt');

-- VAT schemes (FINANCE_VAT_DEFAULT_SCHEME).
INSERT INTO `VatSchemes` (`VatSchemeId`, `Description`, `SortOrder`) VALUES
(1, 'Standard', 1);

-- The company's country (FINANCE_REGIONAL_COUNTRY_ID).
INSERT INTO `Countries` (`CountryId`, `CountryName`, `ISO3166Code`, `DeliveryRegionId`, `Active`, `CurrencyDescription`, `ISO4217Code`, `CurrencyUnicodeSymbol`, `CurrencyWindows1252Symbol`, `TaxName`) VALUES
(1, 'United Kingdom', 'GB', 1, 1, 'Pound Sterling', 'GBP', '£', '163', 'VAT');

-- Customer types (SYS_DB_CT_DEFAULT_TYPE names the default).
INSERT INTO `CustomerTypes` (`CustomerTypeId`, `Description`) VALUES
(1, 'Retail'),
(2, 'Trade');

-- Customer relationships (SYS_DB_CR_DEFAULT_RELATIONSHIP, SYS_DB_CR_ACTIVE_RELATIONSHIP).
INSERT INTO `CustomerRelationships` (`CustomerRelationshipId`, `Description`) VALUES
(1, 'Customer');

-- Product types (every product needs one).
INSERT INTO `ProductTypes` (`TypeId`, `Description`) VALUES
(1, 'Stock Item'),
(2, 'Service');

-- The hidden product -100 the loyalty points discount lines name (Discount_ApplyLoyaltyDiscountToOrder); the lists,
-- counts, reseeding and reports leave it out.
INSERT INTO `Products` (`SKU`, `Description`, `ReorderWhenLow`, `ItemTypeId`, `Discontinued`, `Published`, `Allocatable`) VALUES
(-100, 'Loyalty points discount', 0, 2, 0, 0, 0);

-- Product category types (the category tree reads type 1).
INSERT INTO `ProductCategoryTypes` (`ProductCategoryTypeId`, `Description`) VALUES
(1, 'Products');

-- Credit control actions (Pelviria.Shared.CreditControl.Actions).
INSERT INTO `CreditControlActions` (`Id`, `Description`) VALUES
(1, 'No warning, allow all payments'),
(2, 'Warn, allow all payment options'),
(3, 'Warn, prevent on account payment'),
(4, 'Warn, prevent all payment options');

-- Paperwork report types (IXTETOR.Paperwork.ReportTypes).
INSERT INTO `ReportTypes` (`ReportTypeId`, `ReportTypeDescription`) VALUES
(1, 'Customer'),
(2, 'Product'),
(3, 'Order'),
(4, 'Purchase'),
(5, 'Section'),
(6, 'General');

-- Paperwork section types.
INSERT INTO `ReportSectionTypes` (`ReportSectionTypeId`, `Description`) VALUES
(1, 'Document Header'),
(2, 'Page Header'),
(3, 'Details'),
(4, 'Document Footer'),
(5, 'Page Footer');

-- Paperwork element types.
INSERT INTO `ReportElementTypes` (`ReportElementTypeId`, `Description`) VALUES
(0, 'Unknown'),
(1, 'Text Box'),
(2, 'Picture'),
(3, 'Merge Field'),
(4, 'Line'),
(5, 'Box');

-- Data types (IXTETOR.Paperwork.DataTypes; 13-16, with Date, the names the list columns' readers switch on: ListViewColumnSorter, RadGridColumnHandler).
INSERT INTO `DataTypes` (`DataTypeId`, `DataTypeName`) VALUES
(0, 'Unknown'),
(1, 'Whole Number'),
(2, 'Text'),
(3, 'Date'),
(4, 'Currency'),
(5, 'Bool'),
(6, 'Decimal'),
(7, 'Percentage'),
(8, 'Number'),
(9, 'Multiline Text'),
(10, 'Lookup Code'),
(11, 'Check Box'),
(12, 'Formula'),
(13, 'Int'),
(14, 'String'),
(15, 'Money'),
(16, 'Bit');

-- Paperwork merge fields: the properties of PaperworkCache's data caches under the prefix its MergeFieldValue reads
-- (Order.Customer./Order.Product./Customer.Order./Purchase.Supplier./Purchase.Product. the nested caches; the order line's
-- SerialNo is served from its Spare) and the General fields, each with the data type General.Cast converts it to.
INSERT INTO `ReportMergeFields` (`ReportMergeFieldId`, `ReportTypeId`, `Description`, `FieldName`, `DataTypeId`) VALUES
(1, 3, 'Customer No', 'Order.CustomerNo', 1),
(2, 3, 'Order No', 'Order.OrderNo', 2),
(3, 3, 'Customer Ref', 'Order.CustomerRef', 2),
(4, 3, 'Date Placed', 'Order.DatePlaced', 3),
(5, 3, 'Status', 'Order.Status', 2),
(6, 3, 'Paid', 'Order.Paid', 5),
(7, 3, 'Invoiced', 'Order.Invoiced', 5),
(8, 3, 'Date Invoiced', 'Order.DateInvoiced', 3),
(9, 3, 'Order Comments', 'Order.OrderComments', 2),
(10, 3, 'Date Ordered', 'Order.DateOrdered', 3),
(11, 3, 'Date Paid', 'Order.DatePaid', 3),
(12, 3, 'Internal Notes', 'Order.InternalNotes', 2),
(13, 3, 'Date Due', 'Order.DateDue', 3),
(14, 3, 'Time Due', 'Order.TimeDue', 3),
(15, 3, 'Scheduled', 'Order.Scheduled', 5),
(16, 3, 'Duration', 'Order.Duration', 6),
(17, 3, 'Raised By', 'Order.RaisedBy', 2),
(18, 3, 'Order Type', 'Order.OrderType', 2),
(19, 3, 'Last Modified', 'Order.LastModified', 3),
(20, 3, 'Payment Terms', 'Order.PaymentTerms', 2),
(21, 3, 'Payment Terms Days', 'Order.PaymentTermsDays', 1),
(22, 3, 'Ext Order No', 'Order.ExtOrderNo', 2),
(23, 3, 'Total Ex Tax', 'Order.TotalExTax', 4),
(24, 3, 'Total Inc Tax', 'Order.TotalIncTax', 4),
(25, 3, 'Total Tax', 'Order.TotalTax', 4),
(26, 3, 'Total Paid', 'Order.TotalPaid', 4),
(27, 3, 'Total Due', 'Order.TotalDue', 4),
(28, 3, 'Total Item Count', 'Order.TotalItemCount', 1),
(29, 3, 'Total Item Weight', 'Order.TotalItemWeight', 6),
(30, 3, 'Total Discount', 'Order.TotalDiscount', 4),
(31, 3, 'Total Before Discount', 'Order.TotalBeforeDiscount', 4),
(32, 3, 'Date Payment Due', 'Order.DatePaymentDue', 3),
(33, 3, 'Percentage Discount', 'Order.PercentageDiscount', 6),
(34, 3, 'Fixed Discount', 'Order.FixedDiscount', 4),
(35, 3, 'Instalment Net Total', 'Order.InstalmentNetTotal', 4),
(36, 3, 'Instalment Tax Total', 'Order.InstalmentTaxTotal', 4),
(37, 3, 'Instalment Gross Total', 'Order.InstalmentGrossTotal', 4),
(38, 3, 'Instalment Description', 'Order.InstalmentDescription', 2),
(39, 3, 'Instalment Comments', 'Order.InstalmentComments', 2),
(40, 3, 'Has Payment Plan', 'Order.HasPaymentPlan', 5),
(41, 3, 'Instalment Invoiced', 'Order.InstalmentInvoiced', 5),
(42, 3, 'Instalment Date Invoiced', 'Order.InstalmentDateInvoiced', 3),
(43, 3, 'Instalment Paid', 'Order.InstalmentPaid', 5),
(44, 3, 'Instalment Date Paid', 'Order.InstalmentDatePaid', 3),
(45, 3, 'Customer No', 'Order.Customer.CustomerNo', 1),
(46, 3, 'Title', 'Order.Customer.Title', 2),
(47, 3, 'Firstname', 'Order.Customer.Firstname', 2),
(48, 3, 'Surname', 'Order.Customer.Surname', 2),
(49, 3, 'Job Title', 'Order.Customer.JobTitle', 2),
(50, 3, 'Company', 'Order.Customer.Company', 2),
(51, 3, 'Department', 'Order.Customer.Department', 2),
(52, 3, 'Address1', 'Order.Customer.Address1', 2),
(53, 3, 'Address2', 'Order.Customer.Address2', 2),
(54, 3, 'Address3', 'Order.Customer.Address3', 2),
(55, 3, 'Town', 'Order.Customer.Town', 2),
(56, 3, 'County', 'Order.Customer.County', 2),
(57, 3, 'Postcode', 'Order.Customer.Postcode', 2),
(58, 3, 'Country', 'Order.Customer.Country', 2),
(59, 3, 'Work Tel', 'Order.Customer.WorkTel', 2),
(60, 3, 'Home Tel', 'Order.Customer.HomeTel', 2),
(61, 3, 'Mobile Tel', 'Order.Customer.MobileTel', 2),
(62, 3, 'Other Tel', 'Order.Customer.OtherTel', 2),
(63, 3, 'Fax', 'Order.Customer.Fax', 2),
(64, 3, 'Email', 'Order.Customer.Email', 2),
(65, 3, 'Web', 'Order.Customer.Web', 2),
(66, 3, 'Subscribed To Newsletter', 'Order.Customer.SubscribedToNewsletter', 5),
(67, 3, 'Customer Relationship', 'Order.Customer.CustomerRelationship', 2),
(68, 3, 'Customer Type', 'Order.Customer.CustomerType', 2),
(69, 3, 'Del Title', 'Order.Customer.DelTitle', 2),
(70, 3, 'Del Firstname', 'Order.Customer.DelFirstname', 2),
(71, 3, 'Del Surname', 'Order.Customer.DelSurname', 2),
(72, 3, 'Del Job Title', 'Order.Customer.DelJobTitle', 2),
(73, 3, 'Del Company', 'Order.Customer.DelCompany', 2),
(74, 3, 'Del Department', 'Order.Customer.DelDepartment', 2),
(75, 3, 'Del Address1', 'Order.Customer.DelAddress1', 2),
(76, 3, 'Del Address2', 'Order.Customer.DelAddress2', 2),
(77, 3, 'Del Address3', 'Order.Customer.DelAddress3', 2),
(78, 3, 'Del Town', 'Order.Customer.DelTown', 2),
(79, 3, 'Del County', 'Order.Customer.DelCounty', 2),
(80, 3, 'Del Postcode', 'Order.Customer.DelPostcode', 2),
(81, 3, 'Del Country', 'Order.Customer.DelCountry', 2),
(82, 3, 'Del Tel', 'Order.Customer.DelTel', 2),
(83, 3, 'Del Email', 'Order.Customer.DelEmail', 2),
(84, 3, 'Payment Terms', 'Order.Customer.PaymentTerms', 2),
(85, 3, 'Credit Limit', 'Order.Customer.CreditLimit', 4),
(86, 3, 'Available Balance', 'Order.Customer.AvailableBalance', 4),
(87, 3, 'Trade Account', 'Order.Customer.TradeAccount', 5),
(88, 3, 'Notes', 'Order.Customer.Notes', 2),
(89, 3, 'Formatted Name', 'Order.Customer.FormattedName', 2),
(90, 3, 'Formatted Del Name', 'Order.Customer.FormattedDelName', 2),
(91, 3, 'Formatted Address', 'Order.Customer.FormattedAddress', 2),
(92, 3, 'Formatted Name And Address', 'Order.Customer.FormattedNameAndAddress', 2),
(93, 3, 'Formatted Del Address', 'Order.Customer.FormattedDelAddress', 2),
(94, 3, 'Formatted Del Name And Address', 'Order.Customer.FormattedDelNameAndAddress', 2),
(95, 3, 'Percentage Discount', 'Order.Customer.PercentageDiscount', 6),
(96, 3, 'On Stop', 'Order.Customer.OnStop', 5),
(97, 3, 'Element Id', 'Order.Product.ElementId', 1),
(98, 3, 'SKU', 'Order.Product.SKU', 1),
(99, 3, 'Serial No', 'Order.Product.SerialNo', 2),
(100, 3, 'Our Stock Code', 'Order.Product.OurStockCode', 2),
(101, 3, 'Description', 'Order.Product.Description', 2),
(102, 3, 'Category', 'Order.Product.Category', 2),
(103, 3, 'Subcategory', 'Order.Product.Subcategory', 2),
(104, 3, 'Manufacturer', 'Order.Product.Manufacturer', 2),
(105, 3, 'Cost Price', 'Order.Product.CostPrice', 4),
(106, 3, 'Comments', 'Order.Product.Comments', 2),
(107, 3, 'Stock Level', 'Order.Product.StockLevel', 1),
(108, 3, 'Discontinued', 'Order.Product.Discontinued', 5),
(109, 3, 'Min Stock Level', 'Order.Product.MinStockLevel', 1),
(110, 3, 'Price Change Date', 'Order.Product.PriceChangeDate', 3),
(111, 3, 'Supplier Stock Code', 'Order.Product.SupplierStockCode', 2),
(112, 3, 'EAN Code', 'Order.Product.EANCode', 2),
(113, 3, 'Order Amount', 'Order.Product.OrderAmount', 1),
(114, 3, 'Reorder When Low', 'Order.Product.ReorderWhenLow', 5),
(115, 3, 'Supplier Name', 'Order.Product.SupplierName', 2),
(116, 3, 'Last Stock Check', 'Order.Product.LastStockCheck', 3),
(117, 3, 'Weight', 'Order.Product.Weight', 6),
(118, 3, 'Date Added To Pelviria', 'Order.Product.DateAddedToPelviria', 3),
(119, 3, 'Manu Stock Code', 'Order.Product.ManuStockCode', 2),
(120, 3, 'Tax Rate', 'Order.Product.TaxRate', 6),
(121, 3, 'Location', 'Order.Product.Location', 2),
(122, 3, 'Tax Code', 'Order.Product.TaxCode', 2),
(123, 3, 'Tax Description', 'Order.Product.TaxDescription', 2),
(124, 3, 'Quantity', 'Order.Product.Quantity', 1),
(125, 3, 'Qty Purchasing', 'Order.Product.QtyPurchasing', 1),
(126, 3, 'Qty On Order', 'Order.Product.QtyOnOrder', 1),
(127, 3, 'Qty Waiting For Parts', 'Order.Product.QtyWaitingForParts', 1),
(128, 3, 'Qty Picking', 'Order.Product.QtyPicking', 1),
(129, 3, 'Qty Assembling', 'Order.Product.QtyAssembling', 1),
(130, 3, 'Qty Waiting To Go', 'Order.Product.QtyWaitingToGo', 1),
(131, 3, 'Qty Delivered', 'Order.Product.QtyDelivered', 1),
(132, 3, 'Qty Fulfilled', 'Order.Product.QtyFulfilled', 1),
(133, 3, 'Qty Returned', 'Order.Product.QtyReturned', 1),
(134, 3, 'Allocated', 'Order.Product.Allocated', 1),
(135, 3, 'On Hand', 'Order.Product.OnHand', 1),
(136, 3, 'Free', 'Order.Product.Free', 1),
(137, 3, 'Status', 'Order.Product.Status', 2),
(138, 3, 'Line Total Ex Tax', 'Order.Product.LineTotalExTax', 4),
(139, 3, 'Line Total Tax', 'Order.Product.LineTotalTax', 4),
(140, 3, 'Line Total Inc Tax', 'Order.Product.LineTotalIncTax', 4),
(141, 3, 'Line Comments', 'Order.Product.LineComments', 2),
(142, 3, 'Sell Price Ex Tax', 'Order.Product.SellPriceExTax', 4),
(143, 3, 'Sell Price Inc Tax', 'Order.Product.SellPriceIncTax', 4),
(144, 3, 'Tax', 'Order.Product.Tax', 4),
(145, 3, 'Condition', 'Order.Product.Condition', 2),
(146, 3, 'Condition Notes', 'Order.Product.ConditionNotes', 2),
(147, 3, 'Tags', 'Order.Product.Tags', 2),
(148, 3, 'Commodity Code', 'Order.Product.CommodityCode', 2),
(149, 3, 'Commodity Code Description', 'Order.Product.CommodityCodeDescription', 2),
(150, 3, 'Country Of Origin Code', 'Order.Product.CountryOfOriginCode', 2),
(151, 3, 'Country Of Origin Name', 'Order.Product.CountryOfOriginName', 2),
(152, 3, 'Shipping Notes', 'Order.Product.ShippingNotes', 2),
(153, 3, 'Assembly Level', 'Order.Product.AssemblyLevel', 1),
(154, 1, 'Customer No', 'Customer.CustomerNo', 1),
(155, 1, 'Title', 'Customer.Title', 2),
(156, 1, 'Firstname', 'Customer.Firstname', 2),
(157, 1, 'Surname', 'Customer.Surname', 2),
(158, 1, 'Job Title', 'Customer.JobTitle', 2),
(159, 1, 'Company', 'Customer.Company', 2),
(160, 1, 'Department', 'Customer.Department', 2),
(161, 1, 'Address1', 'Customer.Address1', 2),
(162, 1, 'Address2', 'Customer.Address2', 2),
(163, 1, 'Address3', 'Customer.Address3', 2),
(164, 1, 'Town', 'Customer.Town', 2),
(165, 1, 'County', 'Customer.County', 2),
(166, 1, 'Postcode', 'Customer.Postcode', 2),
(167, 1, 'Country', 'Customer.Country', 2),
(168, 1, 'Work Tel', 'Customer.WorkTel', 2),
(169, 1, 'Home Tel', 'Customer.HomeTel', 2),
(170, 1, 'Mobile Tel', 'Customer.MobileTel', 2),
(171, 1, 'Other Tel', 'Customer.OtherTel', 2),
(172, 1, 'Fax', 'Customer.Fax', 2),
(173, 1, 'Email', 'Customer.Email', 2),
(174, 1, 'Web', 'Customer.Web', 2),
(175, 1, 'Subscribed To Newsletter', 'Customer.SubscribedToNewsletter', 5),
(176, 1, 'Customer Relationship', 'Customer.CustomerRelationship', 2),
(177, 1, 'Customer Type', 'Customer.CustomerType', 2),
(178, 1, 'Del Title', 'Customer.DelTitle', 2),
(179, 1, 'Del Firstname', 'Customer.DelFirstname', 2),
(180, 1, 'Del Surname', 'Customer.DelSurname', 2),
(181, 1, 'Del Job Title', 'Customer.DelJobTitle', 2),
(182, 1, 'Del Company', 'Customer.DelCompany', 2),
(183, 1, 'Del Department', 'Customer.DelDepartment', 2),
(184, 1, 'Del Address1', 'Customer.DelAddress1', 2),
(185, 1, 'Del Address2', 'Customer.DelAddress2', 2),
(186, 1, 'Del Address3', 'Customer.DelAddress3', 2),
(187, 1, 'Del Town', 'Customer.DelTown', 2),
(188, 1, 'Del County', 'Customer.DelCounty', 2),
(189, 1, 'Del Postcode', 'Customer.DelPostcode', 2),
(190, 1, 'Del Country', 'Customer.DelCountry', 2),
(191, 1, 'Del Tel', 'Customer.DelTel', 2),
(192, 1, 'Del Email', 'Customer.DelEmail', 2),
(193, 1, 'Payment Terms', 'Customer.PaymentTerms', 2),
(194, 1, 'Credit Limit', 'Customer.CreditLimit', 4),
(195, 1, 'Available Balance', 'Customer.AvailableBalance', 4),
(196, 1, 'Trade Account', 'Customer.TradeAccount', 5),
(197, 1, 'Notes', 'Customer.Notes', 2),
(198, 1, 'Formatted Name', 'Customer.FormattedName', 2),
(199, 1, 'Formatted Del Name', 'Customer.FormattedDelName', 2),
(200, 1, 'Orders Total Ex Tax', 'Customer.OrdersTotalExTax', 4),
(201, 1, 'Orders Total Inc Tax', 'Customer.OrdersTotalIncTax', 4),
(202, 1, 'Orders Total Tax', 'Customer.OrdersTotalTax', 4),
(203, 1, 'Orders Total Paid', 'Customer.OrdersTotalPaid', 4),
(204, 1, 'Orders Total Due', 'Customer.OrdersTotalDue', 4),
(205, 1, 'Orders Total Item Count', 'Customer.OrdersTotalItemCount', 4),
(206, 1, 'Orders Total Item Weight', 'Customer.OrdersTotalItemWeight', 6),
(207, 1, 'Orders Total Overdue', 'Customer.OrdersTotalOverdue', 4),
(208, 1, 'Formatted Address', 'Customer.FormattedAddress', 2),
(209, 1, 'Formatted Name And Address', 'Customer.FormattedNameAndAddress', 2),
(210, 1, 'Formatted Del Address', 'Customer.FormattedDelAddress', 2),
(211, 1, 'Formatted Del Name And Address', 'Customer.FormattedDelNameAndAddress', 2),
(212, 1, 'Percentage Discount', 'Customer.PercentageDiscount', 6),
(213, 1, 'On Stop', 'Customer.OnStop', 5),
(214, 1, 'Order No', 'Customer.Order.OrderNo', 1),
(215, 1, 'Date Placed', 'Customer.Order.DatePlaced', 3),
(216, 1, 'Status', 'Customer.Order.Status', 2),
(217, 1, 'Status Type', 'Customer.Order.StatusType', 2),
(218, 1, 'Paid', 'Customer.Order.Paid', 5),
(219, 1, 'Invoiced', 'Customer.Order.Invoiced', 5),
(220, 1, 'Date Invoiced', 'Customer.Order.DateInvoiced', 3),
(221, 1, 'Order Comments', 'Customer.Order.OrderComments', 2),
(222, 1, 'Date Ordered', 'Customer.Order.DateOrdered', 3),
(223, 1, 'Date Paid', 'Customer.Order.DatePaid', 3),
(224, 1, 'Internal Notes', 'Customer.Order.InternalNotes', 2),
(225, 1, 'Date Due', 'Customer.Order.DateDue', 3),
(226, 1, 'Time Due', 'Customer.Order.TimeDue', 3),
(227, 1, 'Scheduled', 'Customer.Order.Scheduled', 5),
(228, 1, 'Duration', 'Customer.Order.Duration', 6),
(229, 1, 'Raised By', 'Customer.Order.RaisedBy', 2),
(230, 1, 'Order Type', 'Customer.Order.OrderType', 2),
(231, 1, 'Last Modified', 'Customer.Order.LastModified', 3),
(232, 1, 'Payment Terms', 'Customer.Order.PaymentTerms', 2),
(233, 1, 'Payment Terms Days', 'Customer.Order.PaymentTermsDays', 1),
(234, 1, 'Ext Order No', 'Customer.Order.ExtOrderNo', 2),
(235, 1, 'Total Ex Tax', 'Customer.Order.TotalExTax', 4),
(236, 1, 'Total Inc Tax', 'Customer.Order.TotalIncTax', 4),
(237, 1, 'Total Tax', 'Customer.Order.TotalTax', 4),
(238, 1, 'Total Paid', 'Customer.Order.TotalPaid', 4),
(239, 1, 'Total Due', 'Customer.Order.TotalDue', 4),
(240, 1, 'Total Item Count', 'Customer.Order.TotalItemCount', 1),
(241, 1, 'Total Item Weight', 'Customer.Order.TotalItemWeight', 6),
(242, 1, 'Percentage Discount', 'Customer.Order.PercentageDiscount', 6),
(243, 1, 'Fixed Discount', 'Customer.Order.FixedDiscount', 4),
(244, 1, 'Customer Ref', 'Customer.Order.CustomerRef', 2),
(245, 2, 'Order Amount', 'Product.OrderAmount', 1),
(246, 2, 'Category', 'Product.Category', 2),
(247, 2, 'Cost Price', 'Product.CostPrice', 4),
(248, 2, 'Currency ISO Code', 'Product.CurrencyISOCode', 2),
(249, 2, 'Currency Symbol', 'Product.CurrencySymbol', 2),
(250, 2, 'Last Stock Check', 'Product.LastStockCheck', 3),
(251, 2, 'Price Change Date', 'Product.PriceChangeDate', 3),
(252, 2, 'Date Added To Pelviria', 'Product.DateAddedToPelviria', 3),
(253, 2, 'Description', 'Product.Description', 2),
(254, 2, 'Discontinued', 'Product.Discontinued', 5),
(255, 2, 'EAN Code', 'Product.EANCode', 2),
(256, 2, 'SKU', 'Product.SKU', 1),
(257, 2, 'Location', 'Product.Location', 2),
(258, 2, 'Manufacturer', 'Product.Manufacturer', 2),
(259, 2, 'Manu Stock Code', 'Product.ManuStockCode', 2),
(260, 2, 'Min Stock Level', 'Product.MinStockLevel', 1),
(261, 2, 'Our Stock Code', 'Product.OurStockCode', 2),
(262, 2, 'Comments', 'Product.Comments', 2),
(263, 2, 'Reorder When Low', 'Product.ReorderWhenLow', 5),
(264, 2, 'Shipping Weight', 'Product.ShippingWeight', 6),
(265, 2, 'Stock Level', 'Product.StockLevel', 1),
(266, 2, 'Subcategory', 'Product.Subcategory', 2),
(267, 2, 'Supplier Name', 'Product.SupplierName', 2),
(268, 2, 'Supplier Stock Code', 'Product.SupplierStockCode', 2),
(269, 2, 'Retail Margin', 'Product.RetailMargin', 6),
(270, 2, 'Retail Markup', 'Product.RetailMarkup', 6),
(271, 2, 'Retail Price', 'Product.RetailPrice', 4),
(272, 2, 'Retail Inc VAT', 'Product.RetailIncVAT', 4),
(273, 2, 'Retail Tax Amount', 'Product.RetailTaxAmount', 4),
(274, 2, 'Tax Code', 'Product.TaxCode', 2),
(275, 2, 'Tax Description', 'Product.TaxDescription', 2),
(276, 2, 'Tax Name', 'Product.TaxName', 2),
(277, 2, 'Tax Rate', 'Product.TaxRate', 6),
(278, 2, 'Trade Margin', 'Product.TradeMargin', 6),
(279, 2, 'Trade Markup', 'Product.TradeMarkup', 6),
(280, 2, 'Trade Price', 'Product.TradePrice', 4),
(281, 2, 'Trade Inc VAT', 'Product.TradeIncVAT', 4),
(282, 2, 'Trade Tax Amount', 'Product.TradeTaxAmount', 4),
(283, 2, 'Condition', 'Product.Condition', 2),
(284, 2, 'Condition Notes', 'Product.ConditionNotes', 2),
(285, 2, 'Tags', 'Product.Tags', 2),
(286, 2, 'Commodity Code', 'Product.CommodityCode', 2),
(287, 2, 'Commodity Code Description', 'Product.CommodityCodeDescription', 2),
(288, 2, 'Country Of Origin Code', 'Product.CountryOfOriginCode', 2),
(289, 2, 'Country Of Origin Name', 'Product.CountryOfOriginName', 2),
(290, 2, 'Shipping Notes', 'Product.ShippingNotes', 2),
(291, 4, 'Purchase No', 'Purchase.PurchaseNo', 1),
(292, 4, 'Date Placed', 'Purchase.DatePlaced', 3),
(293, 4, 'Date Ordered', 'Purchase.DateOrdered', 3),
(294, 4, 'Date Received', 'Purchase.DateReceived', 3),
(295, 4, 'Date Invoiced', 'Purchase.DateInvoiced', 3),
(296, 4, 'Date Required', 'Purchase.DateRequired', 3),
(297, 4, 'Date Expected', 'Purchase.DateExpected', 3),
(298, 4, 'Date Payment Due', 'Purchase.DatePaymentDue', 3),
(299, 4, 'Date Paid', 'Purchase.DatePaid', 3),
(300, 4, 'Paid', 'Purchase.Paid', 5),
(301, 4, 'Purchase Comments', 'Purchase.PurchaseComments', 2),
(302, 4, 'Status', 'Purchase.Status', 2),
(303, 4, 'Supplier Ref', 'Purchase.SupplierRef', 2),
(304, 4, 'Supplier Invoice No', 'Purchase.SupplierInvoiceNo', 2),
(305, 4, 'Purchase Type', 'Purchase.PurchaseType', 2),
(306, 4, 'Payment Terms', 'Purchase.PaymentTerms', 2),
(307, 4, 'Serial Numbers', 'Purchase.SerialNumbers', 2),
(308, 4, 'Notes To Supplier', 'Purchase.NotesToSupplier', 2),
(309, 4, 'Internal Notes', 'Purchase.InternalNotes', 2),
(310, 4, 'Raised By', 'Purchase.RaisedBy', 2),
(311, 4, 'Total Ex Tax', 'Purchase.TotalExTax', 4),
(312, 4, 'Total Inc Tax', 'Purchase.TotalIncTax', 4),
(313, 4, 'Total Tax', 'Purchase.TotalTax', 4),
(314, 4, 'Total Paid', 'Purchase.TotalPaid', 4),
(315, 4, 'Total Due', 'Purchase.TotalDue', 4),
(316, 4, 'Total Item Count', 'Purchase.TotalItemCount', 4),
(317, 4, 'Total Item Weight', 'Purchase.TotalItemWeight', 6),
(318, 4, 'Total Items Outstanding', 'Purchase.TotalItemsOutstanding', 4),
(319, 4, 'Supplier No', 'Purchase.Supplier.SupplierNo', 1),
(320, 4, 'Supplier Name', 'Purchase.Supplier.SupplierName', 2),
(321, 4, 'Address1', 'Purchase.Supplier.Address1', 2),
(322, 4, 'Address2', 'Purchase.Supplier.Address2', 2),
(323, 4, 'Address3', 'Purchase.Supplier.Address3', 2),
(324, 4, 'Town', 'Purchase.Supplier.Town', 2),
(325, 4, 'County', 'Purchase.Supplier.County', 2),
(326, 4, 'Postcode', 'Purchase.Supplier.Postcode', 2),
(327, 4, 'Country', 'Purchase.Supplier.Country', 2),
(328, 4, 'Telephone', 'Purchase.Supplier.Telephone', 2),
(329, 4, 'Fax', 'Purchase.Supplier.Fax', 2),
(330, 4, 'Contact Name', 'Purchase.Supplier.ContactName', 2),
(331, 4, 'Contact Telephone', 'Purchase.Supplier.ContactTelephone', 2),
(332, 4, 'Contact Fax', 'Purchase.Supplier.ContactFax', 2),
(333, 4, 'Contact Email', 'Purchase.Supplier.ContactEmail', 2),
(334, 4, 'Web Address', 'Purchase.Supplier.WebAddress', 2),
(335, 4, 'Account No', 'Purchase.Supplier.AccountNo', 2),
(336, 4, 'Credit Account', 'Purchase.Supplier.CreditAccount', 5),
(337, 4, 'Notes', 'Purchase.Supplier.Notes', 2),
(338, 4, 'Credit Limit', 'Purchase.Supplier.CreditLimit', 4),
(339, 4, 'Payment Terms', 'Purchase.Supplier.PaymentTerms', 2),
(340, 4, 'Formatted Address', 'Purchase.Supplier.FormattedAddress', 2),
(341, 4, 'Formatted Name And Address', 'Purchase.Supplier.FormattedNameAndAddress', 2),
(342, 4, 'Purchase Details Id', 'Purchase.Product.PurchaseDetailsId', 1),
(343, 4, 'SKU', 'Purchase.Product.SKU', 1),
(344, 4, 'Our Stock Code', 'Purchase.Product.OurStockCode', 2),
(345, 4, 'Description', 'Purchase.Product.Description', 2),
(346, 4, 'Category', 'Purchase.Product.Category', 2),
(347, 4, 'Subcategory', 'Purchase.Product.Subcategory', 2),
(348, 4, 'Comments', 'Purchase.Product.Comments', 2),
(349, 4, 'Stock Level', 'Purchase.Product.StockLevel', 1),
(350, 4, 'Discontinued', 'Purchase.Product.Discontinued', 5),
(351, 4, 'Min Stock Level', 'Purchase.Product.MinStockLevel', 1),
(352, 4, 'Price Change Date', 'Purchase.Product.PriceChangeDate', 3),
(353, 4, 'Supplier Stock Code', 'Purchase.Product.SupplierStockCode', 2),
(354, 4, 'EAN Code', 'Purchase.Product.EANCode', 2),
(355, 4, 'Order Amount', 'Purchase.Product.OrderAmount', 1),
(356, 4, 'Reorder When Low', 'Purchase.Product.ReorderWhenLow', 5),
(357, 4, 'Supplier Name', 'Purchase.Product.SupplierName', 2),
(358, 4, 'Last Stock Check', 'Purchase.Product.LastStockCheck', 3),
(359, 4, 'Weight', 'Purchase.Product.Weight', 6),
(360, 4, 'Date Added To Pelviria', 'Purchase.Product.DateAddedToPelviria', 3),
(361, 4, 'Manu Stock Code', 'Purchase.Product.ManuStockCode', 2),
(362, 4, 'Tax Name', 'Purchase.Product.TaxName', 2),
(363, 4, 'Tax Rate', 'Purchase.Product.TaxRate', 6),
(364, 4, 'Location', 'Purchase.Product.Location', 2),
(365, 4, 'Tax Code', 'Purchase.Product.TaxCode', 2),
(366, 4, 'Quantity', 'Purchase.Product.Quantity', 1),
(367, 4, 'Allocated', 'Purchase.Product.Allocated', 1),
(368, 4, 'Free', 'Purchase.Product.Free', 1),
(369, 4, 'Manufacturer', 'Purchase.Product.Manufacturer', 2),
(370, 4, 'Previous Buy Price Ex Tax', 'Purchase.Product.PreviousBuyPriceExTax', 4),
(371, 4, 'Buy Price Ex Tax', 'Purchase.Product.BuyPriceExTax', 4),
(372, 4, 'Buy Price Inc Tax', 'Purchase.Product.BuyPriceIncTax', 4),
(373, 4, 'Line Total Ex Tax', 'Purchase.Product.LineTotalExTax', 4),
(374, 4, 'Line Total Inc Tax', 'Purchase.Product.LineTotalIncTax', 4),
(375, 4, 'Line Total Tax', 'Purchase.Product.LineTotalTax', 4),
(376, 4, 'Our Order No', 'Purchase.Product.OurOrderNo', 1),
(377, 4, 'Received', 'Purchase.Product.Received', 5),
(378, 4, 'Condition', 'Purchase.Product.Condition', 2),
(379, 4, 'Condition Notes', 'Purchase.Product.ConditionNotes', 2),
(380, 4, 'Tags', 'Purchase.Product.Tags', 2),
(381, 6, 'Print Date', 'General.PrintDate', 3),
(382, 6, 'Username', 'General.Username', 2);

-- The format strings the designer's picker offers per data type (PrintReportElement formats whole numbers, dates and
-- numbers with String.Format).
INSERT INTO `ReportFormatStrings` (`FormatStringId`, `FormatString`, `Description`, `DataTypeId`) VALUES
(1, '{0:D}', 'Whole number', 1),
(2, '{0:N0}', 'Whole number with thousands separators', 1),
(3, '{0:D6}', 'Whole number padded to six digits', 1),
(4, '{0:dd/MM/yyyy}', 'Date, e.g. 31/12/2024', 3),
(5, '{0:dd/MM/yy}', 'Short date, e.g. 31/12/24', 3),
(6, '{0:d MMMM yyyy}', 'Long date, e.g. 31 December 2024', 3),
(7, '{0:dddd d MMMM yyyy}', 'Day and long date, e.g. Tuesday 31 December 2024', 3),
(8, '{0:HH:mm}', 'Time, e.g. 17:30', 3),
(9, '{0:dd/MM/yyyy HH:mm}', 'Date and time, e.g. 31/12/2024 17:30', 3),
(10, '{0:N2}', 'Two decimal places with thousands separators', 6),
(11, '{0:F2}', 'Two decimal places', 6),
(12, '{0:0.###}', 'Up to three decimal places', 6),
(13, '{0:N0}', 'Whole number with thousands separators', 8),
(14, '{0:N2}', 'Two decimal places with thousands separators', 8),
(15, '{0:F2}', 'Two decimal places', 8);

-- The paperwork menus the client reads by name (IXTETOR.Paperwork.Menus.List).
INSERT INTO `Menus` (`MenuId`, `MenuName`, `MenuDescription`) VALUES
(1, 'Customers.Print', 'Customer paperwork'),
(2, 'OrderDetails.Print', 'Order paperwork'),
(3, 'Products.Print', 'Product paperwork'),
(4, 'PurchaseDetails.Print', 'Purchase paperwork');

-- Column alignments.
INSERT INTO `TextAlignTypes` (`TextAlignTypeId`, `Description`) VALUES
(1, 'Left'),
(2, 'Right'),
(3, 'Center');

-- List views (IXTETOR.Config.ListViews.ListViewIds).
INSERT INTO `ListViews` (`ListViewId`, `Description`) VALUES
(1, 'Stock Form Main List View'),
(2, 'Order Form Main Data Grid'),
(3, 'Orders Form Main List View'),
(4, 'Purchases Form Main List View'),
(5, 'Customers Form Main List View'),
(6, 'Customers Form Produc Report List View'),
(7, 'Customer Details Form Produc Report List View'),
(8, 'Products Form Produc Report List View'),
(9, 'Product Details Form Produc Report List View'),
(10, 'Suppliers Form Produc Report List View'),
(11, 'Supplier Details Form Product Report List View'),
(12, 'Orders View Purchases Report List View'),
(13, 'Order Details View Purchases Report List View'),
(14, 'Products View Purchases Report List View'),
(15, 'Product Details View Purchases Report List View'),
(16, 'Suppliers View Purchases Report List View'),
(17, 'Supplier Details View Purchases Report List View'),
(18, 'Order Sales Report List View'),
(19, 'Salesperson Sales Report List View'),
(20, 'Product Related Documents Sales Report List View'),
(21, 'Customer Purchases Report List View'),
(22, 'Salesperson Purchases Report List View'),
(23, 'Product Related Documents Purchases Report List View'),
(24, 'Customers Form Order History List View');

-- The list columns, under the names each list's reader fills its cells by (products frmStock, orders frmOrders,
-- purchases frmPurchases, customers CustomersMainForm, the products' sales and purchase histories by the properties of
-- SalesHistoryListView/PurchasesHistoryListView); ids the code reads stay (38 the order lines' serial number, 53/57/58
-- and 75-79, ListViewUserColumnIds). 80-85: the customer screen's order history (CustomersMainForm reads them by text).
INSERT INTO `ListViewColumns` (`ListViewColumnId`, `ListViewId`, `Name`, `Text`, `TextAlignId`, `DataTypeId`) VALUES
(1, 1, 'ID', 'SKU', 1, 13),
(2, 1, 'OurSKU', 'Our Stock Code', 1, 14),
(3, 1, 'Manufacturer', 'Manufacturer', 1, 14),
(4, 1, 'SubType', 'Subcategory', 1, 14),
(5, 1, 'Description', 'Description', 1, 14),
(6, 1, 'Supplier', 'Supplier', 1, 14),
(7, 1, 'TradePrice', 'Trade', 2, 15),
(8, 1, 'RetailPrice', 'Retail', 2, 15),
(9, 1, 'IncVatPrice', 'Inc. VAT', 2, 15),
(10, 1, 'StockLevel', 'Stock', 2, 13),
(11, 1, 'WebInfoPresent', 'Web Info', 3, 16),
(12, 1, 'LastPricedDate', 'Last Priced', 1, 3),
(13, 1, 'LastStockCheckDate', 'Last Stock Check', 1, 3),
(14, 1, 'IsPublished', 'Published', 3, 16),
(15, 1, 'AllocFreeStock', 'Free Stock', 2, 13),
(16, 1, 'Category', 'Category', 1, 14),
(17, 1, 'ManuSKU', 'Manufacturer Code', 1, 14),
(18, 1, 'CostPrice', 'Cost', 2, 15),
(19, 1, 'Comments', 'Comments', 1, 14),
(20, 1, 'MinStock', 'Min Stock', 2, 13),
(21, 1, 'SupplierSKU', 'Supplier Code', 1, 14),
(22, 1, 'EAN', 'EAN', 1, 14),
(23, 1, 'RetailMargin', 'Retail Margin', 2, 15),
(24, 1, 'TradeMargin', 'Trade Margin', 2, 15),
(25, 1, 'ReorderWhenLow', 'Reorder When Low', 3, 16),
(26, 1, 'ReorderQty', 'Reorder Qty', 2, 13),
(27, 1, 'LoyaltyPoints', 'Loyalty Points', 2, 15),
(28, 1, 'ShippingWeight', 'Weight', 2, 15),
(29, 1, 'Location', 'Location', 1, 14),
(30, 1, 'ConditionName', 'Condition', 1, 14),
(31, 1, 'ConditionDescription', 'Condition Description', 1, 14),
(32, 1, 'Tags', 'Tags', 1, 14),
(38, 2, 'colSerialNumber', 'Serial No', 1, 2),
(39, 3, 'OrderNo', 'Order No', 1, 13),
(40, 3, 'CustomerRef', 'Customer Ref', 1, 14),
(41, 3, 'DateRaised', 'Raised', 1, 3),
(42, 3, 'DateOrdered', 'Ordered', 1, 3),
(43, 3, 'Company', 'Company', 1, 14),
(44, 3, 'FirstName', 'First Name', 1, 14),
(45, 3, 'Surname', 'Surname', 1, 14),
(46, 3, 'Status', 'Status', 1, 14),
(47, 3, 'DateDue', 'Due', 1, 3),
(48, 3, 'OrderType', 'Type', 1, 14),
(49, 3, 'Comments', 'Comments', 1, 14),
(50, 3, 'Paid', 'Paid', 3, 14),
(51, 3, 'Invoiced', 'Invoiced', 3, 14),
(52, 3, 'DateInvoiced', 'Invoiced On', 1, 3),
(53, 3, 'Net', 'Net', 2, 15),
(54, 3, 'DatePaid', 'Paid On', 1, 3),
(55, 3, 'DueTime', 'Due Time', 1, 14),
(56, 3, 'Scheduled', 'Scheduled', 3, 14),
(57, 3, 'VAT', 'VAT', 2, 15),
(58, 3, 'Gross', 'Gross', 2, 15),
(59, 3, 'Duration', 'Duration', 2, 14),
(60, 4, 'PurchaseId', 'Purchase No', 1, 13),
(61, 4, 'DateCreated', 'Created', 1, 3),
(62, 4, 'DateOrdered', 'Ordered', 1, 3),
(63, 4, 'DateReceived', 'Received', 1, 3),
(64, 4, 'DateInvoiced', 'Invoiced', 1, 3),
(65, 4, 'DatePaymentDue', 'Payment Due', 1, 3),
(66, 4, 'DatePaid', 'Paid On', 1, 3),
(67, 4, 'Paid', 'Paid', 3, 14),
(68, 4, 'Comments', 'Comments', 1, 14),
(69, 4, 'Status', 'Status', 1, 14),
(70, 4, 'Supplier', 'Supplier', 1, 14),
(71, 4, 'SupplierRef', 'Supplier Ref', 1, 14),
(72, 4, 'SupplierInvoiceNo', 'Supplier Invoice No', 1, 14),
(73, 4, 'PurchaseType', 'Type', 1, 14),
(74, 4, 'PaymentTerms', 'Payment Terms', 1, 14),
(75, 4, 'DateRequired', 'Required', 1, 3),
(76, 4, 'DateExpected', 'Expected', 1, 3),
(77, 4, 'Net', 'Net', 2, 15),
(78, 4, 'VAT', 'VAT', 2, 15),
(79, 4, 'Gross', 'Gross', 2, 15),
(80, 24, 'colStatus', 'Status', 1, 14),
(81, 24, 'colInvoiced', 'Invoiced', 1, 16),
(82, 24, 'colPaid', 'Paid', 1, 16),
(83, 24, 'colNet', 'Net', 2, 15),
(84, 24, 'colVat', 'Vat', 2, 15),
(85, 24, 'colGross', 'Gross', 2, 15),
(86, 4, 'NotesToSupplier', 'Notes To Supplier', 1, 14),
(87, 5, 'CustomerNo', 'Customer No', 1, 13),
(88, 5, 'Title', 'Title', 1, 14),
(89, 5, 'First_Name', 'First Name', 1, 14),
(90, 5, 'Surname', 'Surname', 1, 14),
(91, 5, 'Department', 'Department', 1, 14),
(92, 5, 'Company', 'Company', 1, 14),
(93, 5, 'Job_Title', 'Job Title', 1, 14),
(94, 5, 'Tel_No', 'Tel', 1, 14),
(95, 5, 'Contact_Tel', 'Mobile', 1, 14),
(96, 5, 'Tel_No2', 'Tel 2', 1, 14),
(97, 5, 'Tel_No3', 'Tel 3', 1, 14),
(98, 5, 'Contact_Fax', 'Fax', 1, 14),
(99, 5, 'Contact_Email', 'Email', 1, 14),
(100, 5, 'Address_1', 'Address 1', 1, 14),
(101, 5, 'Address_2', 'Address 2', 1, 14),
(102, 5, 'Address_3', 'Address 3', 1, 14),
(103, 5, 'Town', 'Town', 1, 14),
(104, 5, 'County', 'County', 1, 14),
(105, 5, 'Post_Code', 'Postcode', 1, 14),
(106, 5, 'Country', 'Country', 1, 14),
(107, 5, 'Relationship', 'Relationship', 1, 14),
(108, 5, 'Type', 'Type', 1, 14),
(109, 5, 'Email_News', 'Newsletter', 3, 16),
(110, 5, 'DelTitle', 'Delivery Title', 1, 14),
(111, 5, 'DelFirstName', 'Delivery First Name', 1, 14),
(112, 5, 'DelSurname', 'Delivery Surname', 1, 14),
(113, 5, 'DelJobTitle', 'Delivery Job Title', 1, 14),
(114, 5, 'DelDepartment', 'Delivery Department', 1, 14),
(115, 5, 'DelCompany', 'Delivery Company', 1, 14),
(116, 5, 'DelTelephone', 'Delivery Tel', 1, 14),
(117, 5, 'DelEmail', 'Delivery Email', 1, 14),
(118, 5, 'DelAddress1', 'Delivery Address 1', 1, 14),
(119, 5, 'DelAddress2', 'Delivery Address 2', 1, 14),
(120, 5, 'DelAddress3', 'Delivery Address 3', 1, 14),
(121, 5, 'DelTown', 'Delivery Town', 1, 14),
(122, 5, 'DelCounty', 'Delivery County', 1, 14),
(123, 5, 'DelPostcode', 'Delivery Postcode', 1, 14),
(124, 5, 'DelCountry', 'Delivery Country', 1, 14),
(125, 5, 'PaymentTerms', 'Payment Terms', 1, 14),
(126, 5, 'CreditLimit', 'Credit Limit', 2, 15),
(127, 5, 'TradeAccount', 'Trade Account', 3, 16),
(128, 5, 'Notes', 'Notes', 1, 14),
(129, 5, 'DiscountPercentage', 'Discount %', 2, 15),
(130, 5, 'OnStop', 'On Stop', 3, 16),
(131, 8, 'OrderNo', 'Order No', 1, 13),
(132, 8, 'DateOrdered', 'Ordered', 1, 3),
(133, 8, 'OrderStatus', 'Status', 1, 14),
(134, 8, 'CustomerName', 'Customer', 1, 14),
(135, 8, 'ProductSKU', 'SKU', 1, 13),
(136, 8, 'ProductDescription', 'Description', 1, 14),
(137, 8, 'ProductQty', 'Qty', 2, 13),
(138, 8, 'ProductNetPriceEa', 'Net Each', 2, 15),
(139, 8, 'ProductNetTotal', 'Net Total', 2, 15),
(140, 8, 'ProductGrossTotal', 'Gross Total', 2, 15),
(141, 8, 'ProductTotalProfit', 'Profit', 2, 15),
(142, 8, 'OrderNetTotal', 'Order Net', 2, 15),
(143, 8, 'OrderGrossTotal', 'Order Gross', 2, 15),
(144, 9, 'OrderNo', 'Order No', 1, 13),
(145, 9, 'DateOrdered', 'Ordered', 1, 3),
(146, 9, 'OrderStatus', 'Status', 1, 14),
(147, 9, 'CustomerName', 'Customer', 1, 14),
(148, 9, 'ProductSKU', 'SKU', 1, 13),
(149, 9, 'ProductDescription', 'Description', 1, 14),
(150, 9, 'ProductQty', 'Qty', 2, 13),
(151, 9, 'ProductNetPriceEa', 'Net Each', 2, 15),
(152, 9, 'ProductNetTotal', 'Net Total', 2, 15),
(153, 9, 'ProductGrossTotal', 'Gross Total', 2, 15),
(154, 9, 'ProductTotalProfit', 'Profit', 2, 15),
(155, 9, 'OrderNetTotal', 'Order Net', 2, 15),
(156, 9, 'OrderGrossTotal', 'Order Gross', 2, 15),
(157, 10, 'OrderNo', 'Order No', 1, 13),
(158, 10, 'DateOrdered', 'Ordered', 1, 3),
(159, 10, 'OrderStatus', 'Status', 1, 14),
(160, 10, 'CustomerName', 'Customer', 1, 14),
(161, 10, 'ProductSKU', 'SKU', 1, 13),
(162, 10, 'ProductDescription', 'Description', 1, 14),
(163, 10, 'ProductQty', 'Qty', 2, 13),
(164, 10, 'ProductNetPriceEa', 'Net Each', 2, 15),
(165, 10, 'ProductNetTotal', 'Net Total', 2, 15),
(166, 10, 'ProductGrossTotal', 'Gross Total', 2, 15),
(167, 10, 'ProductTotalProfit', 'Profit', 2, 15),
(168, 10, 'OrderNetTotal', 'Order Net', 2, 15),
(169, 10, 'OrderGrossTotal', 'Order Gross', 2, 15),
(170, 11, 'OrderNo', 'Order No', 1, 13),
(171, 11, 'DateOrdered', 'Ordered', 1, 3),
(172, 11, 'OrderStatus', 'Status', 1, 14),
(173, 11, 'CustomerName', 'Customer', 1, 14),
(174, 11, 'ProductSKU', 'SKU', 1, 13),
(175, 11, 'ProductDescription', 'Description', 1, 14),
(176, 11, 'ProductQty', 'Qty', 2, 13),
(177, 11, 'ProductNetPriceEa', 'Net Each', 2, 15),
(178, 11, 'ProductNetTotal', 'Net Total', 2, 15),
(179, 11, 'ProductGrossTotal', 'Gross Total', 2, 15),
(180, 11, 'ProductTotalProfit', 'Profit', 2, 15),
(181, 11, 'OrderNetTotal', 'Order Net', 2, 15),
(182, 11, 'OrderGrossTotal', 'Order Gross', 2, 15),
(183, 14, 'PurchaseNo', 'Purchase No', 1, 13),
(184, 14, 'PurchaseDateCreated', 'Created', 1, 3),
(185, 14, 'PurchaseDateOrdered', 'Ordered', 1, 3),
(186, 14, 'PurchaseDateReceived', 'Received', 1, 3),
(187, 14, 'PurchaseStatus', 'Status', 1, 14),
(188, 14, 'SupplierName', 'Supplier', 1, 14),
(189, 14, 'PurchaseSupplierRef', 'Supplier Ref', 1, 14),
(190, 14, 'PurchasePaid', 'Paid', 3, 16),
(191, 14, 'PurchaseNetTotal', 'Net', 2, 15),
(192, 14, 'PurchaseTax', 'VAT', 2, 15),
(193, 14, 'PurchaseGrossTotal', 'Gross', 2, 15),
(194, 15, 'PurchaseNo', 'Purchase No', 1, 13),
(195, 15, 'PurchaseDateCreated', 'Created', 1, 3),
(196, 15, 'PurchaseDateOrdered', 'Ordered', 1, 3),
(197, 15, 'PurchaseDateReceived', 'Received', 1, 3),
(198, 15, 'PurchaseStatus', 'Status', 1, 14),
(199, 15, 'SupplierName', 'Supplier', 1, 14),
(200, 15, 'PurchaseSupplierRef', 'Supplier Ref', 1, 14),
(201, 15, 'PurchasePaid', 'Paid', 3, 16),
(202, 15, 'PurchaseNetTotal', 'Net', 2, 15),
(203, 15, 'PurchaseTax', 'VAT', 2, 15),
(204, 15, 'PurchaseGrossTotal', 'Gross', 2, 15),
(205, 16, 'PurchaseNo', 'Purchase No', 1, 13),
(206, 16, 'PurchaseDateCreated', 'Created', 1, 3),
(207, 16, 'PurchaseDateOrdered', 'Ordered', 1, 3),
(208, 16, 'PurchaseDateReceived', 'Received', 1, 3),
(209, 16, 'PurchaseStatus', 'Status', 1, 14),
(210, 16, 'SupplierName', 'Supplier', 1, 14),
(211, 16, 'PurchaseSupplierRef', 'Supplier Ref', 1, 14),
(212, 16, 'PurchasePaid', 'Paid', 3, 16),
(213, 16, 'PurchaseNetTotal', 'Net', 2, 15),
(214, 16, 'PurchaseTax', 'VAT', 2, 15),
(215, 16, 'PurchaseGrossTotal', 'Gross', 2, 15),
(216, 17, 'PurchaseNo', 'Purchase No', 1, 13),
(217, 17, 'PurchaseDateCreated', 'Created', 1, 3),
(218, 17, 'PurchaseDateOrdered', 'Ordered', 1, 3),
(219, 17, 'PurchaseDateReceived', 'Received', 1, 3),
(220, 17, 'PurchaseStatus', 'Status', 1, 14),
(221, 17, 'SupplierName', 'Supplier', 1, 14),
(222, 17, 'PurchaseSupplierRef', 'Supplier Ref', 1, 14),
(223, 17, 'PurchasePaid', 'Paid', 3, 16),
(224, 17, 'PurchaseNetTotal', 'Net', 2, 15),
(225, 17, 'PurchaseTax', 'VAT', 2, 15),
(226, 17, 'PurchaseGrossTotal', 'Gross', 2, 15);

-- The administrator's settings for every column, as User_DefaultColumnPermissions makes them for a new user.
INSERT INTO `ListViewUsersColumns` (`UserId`, `ColumnId`, `ColumnVisible`, `ColumnOrder`, `ColumnWidth`)
SELECT 1, `ListViewColumnId`, 1, (ROW_NUMBER() OVER (PARTITION BY `ListViewId` ORDER BY `ListViewColumnId`) - 1) * 10 + 1, 100 FROM `ListViewColumns`;

-- Column aggregation methods (Pelviria.Shared.ListViews.AggregationMethods).
INSERT INTO `ColumnAggregationMethods` (`AggregationMethodId`, `Description`) VALUES
(1, 'Average'),
(2, 'Count'),
(3, 'First Element'),
(4, 'Last Element'),
(5, 'Max'),
(6, 'Min'),
(7, 'Sum'),
(8, 'Average With Caption'),
(9, 'Average No Caption'),
(10, 'Count With Caption'),
(11, 'Count No Caption');

-- Views (Pelviria.Shared.View.Views).
INSERT INTO `Views` (`ViewId`, `Description`) VALUES
(1, 'ProductDetails'),
(2, 'CustomerDetails'),
(3, 'SupplierDetails'),
(4, 'OrderDetails'),
(5, 'PaymentDetails'),
(6, 'Products'),
(7, 'Customers'),
(8, 'Suppliers'),
(9, 'Orders'),
(10, 'Purchases'),
(11, 'PurchaseDetails');

-- History event types (IXTETOR.History.HistoryEventType).
INSERT INTO `HistoryEventTypesLookups` (`HistoryEventTypeId`, `HistoryEventType`) VALUES
(0, 'Information'),
(1, 'Warning'),
(2, 'Error'),
(3, 'Security');

-- Scheduled task types (IXTETOR.Tasks.TaskTypeLookup).
INSERT INTO `TaskTypesLookups` (`TaskTypeId`, `TaskType`) VALUES
(1, 'Backups'),
(2, 'Repeat Orders'),
(3, 'Repeat Purchases');

-- Task schedule types (IXTETOR.Tasks.TaskScheduleTypeLookup).
INSERT INTO `TaskScheduleTypesLookups` (`TaskScheduleTypeId`, `ScheduleType`) VALUES
(1, 'Daily'),
(2, 'Weekly'),
(3, 'Monthly'),
(4, 'Yearly');

-- The entity sets an eCommerce channel can subscribe to (the channel editor lists them by Description and its eBay
-- presets pick them by it); EntityName is the entity set the server queues a change under (PelviriaEntities, the
-- product publisher). 7-9 are presets no code queues yet.
INSERT INTO `EcommerceEntityNames` (`Id`, `EntityName`, `Description`) VALUES
(1, 'Products', 'Products'),
(2, 'ProductInfo', 'Product Info'),
(3, 'ProductCategories', 'Product Categories'),
(4, 'ProductSubcategories', 'Product Subcategories'),
(5, 'TaxRates', 'Tax Rates'),
(6, 'ProductInfoImages', 'Product Info Images'),
(7, 'ProductPublished', 'Product Published'),
(8, 'ProductUnpublished', 'Product Un-published'),
(9, 'ProductStockLevelChanged', 'Product Stock Level Changed');
