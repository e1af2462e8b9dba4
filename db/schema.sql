-- Module database schema (MariaDB 10.11). Load into an empty database: mysql dbname < db/schema.sql
-- Tables and columns used by the SQL in src/ (see /work/shared/schema-notes.md), the tables the stubs/ replacements
-- use, and seed rows for one shop / computer / staff. The scratch tables the code creates itself are not here.
-- Flags and codes are INT (never TINYINT(1)/BIT); values read without an IsDBNull test are NOT NULL with a DEFAULT.
SET NAMES utf8mb4;
ALTER DATABASE CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;

-- ---------------------------------------------------------------- Reward point (15)
CREATE TABLE RewardPointHistory (
  HistoryID VARCHAR(50) NOT NULL,
  HistoryComputerID INT NOT NULL DEFAULT 0,
  TransactionID INT NOT NULL DEFAULT 0,
  ComputerID INT NOT NULL DEFAULT 0,
  PointType INT NOT NULL,
  ShopID INT NOT NULL DEFAULT 0,
  ReceiptNumber VARCHAR(255) NOT NULL DEFAULT '',
  ReceiptPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalPointPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  PreviousPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  PointDate DATE NOT NULL,
  MemberID INT NOT NULL DEFAULT 0,
  StaffID INT NOT NULL DEFAULT 0,
  HistoryDateTime DATETIME NULL,
  InsertAtHQDateTime DATETIME NULL,
  Reason VARCHAR(500) NOT NULL DEFAULT '',
  AlreadyExportToHQ INT NOT NULL DEFAULT 0,
  ShopCode VARCHAR(50) NOT NULL DEFAULT '',
  ShopName VARCHAR(200) NOT NULL DEFAULT '',
  BrandID INT NOT NULL DEFAULT 0,
  PRIMARY KEY (HistoryID, HistoryComputerID),
  KEY IX_Trans (TransactionID, ComputerID, PointType),
  KEY IX_MemberDate (MemberID, PointDate),
  KEY IX_ShopDate (ShopID, PointDate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointSummary (
  MemberID INT NOT NULL,
  TotalPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  UpdateDate DATETIME NULL,
  OnlineStatus INT NOT NULL DEFAULT 1,
  PRIMARY KEY (MemberID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointCalculatePointDetail (
  TransactionID INT NOT NULL DEFAULT 0,
  ComputerID INT NOT NULL DEFAULT 0,
  RewardSettingID INT NOT NULL DEFAULT 0,
  LevelID INT NOT NULL DEFAULT 0,
  CalculatePrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  PerPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  PointBaseOn INT NOT NULL DEFAULT 0,
  PriceForCalculatePoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  IsPointRoundingUp INT NOT NULL DEFAULT 0,
  CalculatePoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  SpecialSettingID INT NOT NULL DEFAULT 0,
  ForMemberBirthDay DATE NULL,
  KEY IX_Trans (TransactionID, ComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointSetting (
  RewardSettingID INT NOT NULL,
  Activated INT NOT NULL DEFAULT 1,
  Deleted INT NOT NULL DEFAULT 0,
  StartPointTime DATE NOT NULL,
  EndPointTime DATE NULL,
  PointBaseOn INT NOT NULL,
  StartPriceForCalculatePoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  CalculatePrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  PerPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  IsPointRoundingUp INT NOT NULL DEFAULT 0,
  CalculateIncludeBonusProduct INT NOT NULL DEFAULT 0,
  CalculateIncludeServiceCharge INT NOT NULL DEFAULT 0,
  PRIMARY KEY (RewardSettingID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointProductSetting (
  RewardSettingID INT NOT NULL,
  ProductID INT NOT NULL,
  PRIMARY KEY (RewardSettingID, ProductID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointShopLink (
  RewardSettingID INT NOT NULL,
  ShopID INT NOT NULL,
  PRIMARY KEY (RewardSettingID, ShopID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointMemberGroupSetting (
  RewardSettingID INT NOT NULL,
  MemberGroupID INT NOT NULL,
  PRIMARY KEY (RewardSettingID, MemberGroupID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointPaymentSetting (
  RewardSettingID INT NOT NULL,
  PayTypeID INT NOT NULL,
  PRIMARY KEY (RewardSettingID, PayTypeID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointSpecialDaySetting (
  SpecialSettingID INT NOT NULL,
  RewardSettingID INT NOT NULL DEFAULT 0,
  ForMemberBirthDay INT NOT NULL DEFAULT 0,
  IsInMonthOfBirthDay INT NOT NULL DEFAULT 0,
  DayBeforeBirthDay INT NOT NULL DEFAULT 0,
  DayAfterBirthDay INT NOT NULL DEFAULT 0,
  FromDate DATE NULL,
  ToDate DATE NULL,
  CalculatePrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  PerPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (SpecialSettingID),
  KEY IX_Setting (RewardSettingID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointSettingPriceLevel (
  RewardSettingID INT NOT NULL,
  LevelID INT NOT NULL,
  CalculatePrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  PerPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (RewardSettingID, LevelID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointTransactionOfflineMember (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  MemberCode VARCHAR(50) NOT NULL DEFAULT '',
  ForMemberID INT NOT NULL DEFAULT 0,
  ShopID INT NOT NULL DEFAULT 0,
  RewardPointHistoryID VARCHAR(50) NOT NULL DEFAULT '',
  CalculateRewardStatus INT NOT NULL DEFAULT 0,
  InsertStaffID INT NOT NULL DEFAULT 0,
  InsertComputerID INT NOT NULL DEFAULT 0,
  InsertNote VARCHAR(500) NOT NULL DEFAULT '',
  HistoryDateTime DATETIME NULL,
  InsertAtHQDateTime DATETIME NULL,
  AlreadyExportToHQ INT NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- The code also spells it RewardPointHistoryBackup (same table under lower_case_table_names=1). No PK: a rerun may copy a row twice.
CREATE TABLE RewardPointHistoryBackUp (
  HistoryID VARCHAR(50) NOT NULL,
  HistoryComputerID INT NOT NULL DEFAULT 0,
  TransactionID INT NOT NULL DEFAULT 0,
  ComputerID INT NOT NULL DEFAULT 0,
  PointType INT NOT NULL DEFAULT 0,
  ShopID INT NOT NULL DEFAULT 0,
  PointDate DATE NOT NULL,
  ReceiptNumber VARCHAR(255) NOT NULL DEFAULT '',
  ReceiptPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalPointPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  PreviousPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  MemberID INT NOT NULL DEFAULT 0,
  StaffID INT NOT NULL DEFAULT 0,
  HistoryDateTime DATETIME NULL,
  InsertAtHQDateTime DATETIME NULL,
  Reason VARCHAR(500) NOT NULL DEFAULT '',
  BackupDateTime DATETIME NULL,
  KEY IX_History (HistoryComputerID, HistoryID),
  KEY IX_MemberDate (MemberID, PointDate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Also spelled RewardPointHistoryBackupLog.
CREATE TABLE RewardPointHistoryBackUpLog (
  TransferPointDate DATE NOT NULL,
  TransferUpToMonth INT NOT NULL DEFAULT 0,
  BackupDateTime DATETIME NULL,
  FinishBackUpDateTime DATETIME NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE iNetLoga_MemberLink (
  MemberID INT NOT NULL,
  Loga_UID VARCHAR(50) NULL,
  Loga_PCardID VARCHAR(50) NULL,
  PRIMARY KEY (MemberID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE Ponta_InvoiceNumberForRedeem (
  InvoiceNumber VARCHAR(100) NOT NULL,
  TransactionID INT NOT NULL DEFAULT 0,
  ComputerID INT NOT NULL DEFAULT 0,
  InsertDateTime DATETIME NULL,
  PRIMARY KEY (InvoiceNumber)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- ---------------------------------------------------------------- Redeem (8)
CREATE TABLE RedeemPointSetting (
  RedeemID INT NOT NULL,
  RedeemTypeID INT NOT NULL,
  RedeemName VARCHAR(200) NOT NULL DEFAULT '',
  CouponVoucherTypeID INT NOT NULL DEFAULT 0,
  Activated INT NOT NULL DEFAULT 1,
  Deleted INT NOT NULL DEFAULT 0,
  RedeemFromDate DATE NOT NULL,
  RedeemToDate DATE NULL,
  RedeemPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  PerPaymentAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  MinimumPaymentPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  MaximumPaymentPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  AutoSetMemberToTransactionWhenAppliedPayment INT NOT NULL DEFAULT 0,
  AllowRedeemAmountMorethanPaymentAmount INT NOT NULL DEFAULT 0,
  PRIMARY KEY (RedeemID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RedeemPointShopLink (
  RedeemID INT NOT NULL,
  ShopID INT NOT NULL,
  PRIMARY KEY (RedeemID, ShopID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RedeemPointProduct (
  RedeemID INT NOT NULL,
  ProductID INT NOT NULL,
  PRIMARY KEY (RedeemID, ProductID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RedeemPointPaymentAmountButton (
  RedeemID INT NOT NULL,
  ButtonOrder INT NOT NULL DEFAULT 0,
  RedeemAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (RedeemID, ButtonOrder)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RedeemPointCreateVoucherCouponCreateID (
  RedeemID INT NOT NULL,
  VoucherTypeID INT NOT NULL,
  ShopID INT NOT NULL,
  NextVoucherCouponCreateID INT NOT NULL DEFAULT 1,
  PRIMARY KEY (RedeemID, VoucherTypeID, ShopID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RedeemPointOrderTransaction (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  SessionID INT NOT NULL DEFAULT 0,
  TransactionStatusID INT NOT NULL DEFAULT 0,
  DocType INT NOT NULL DEFAULT 0,
  ReceiptYear INT NOT NULL DEFAULT 0,
  ReceiptMonth INT NOT NULL DEFAULT 0,
  ReceiptID INT NOT NULL DEFAULT 0,
  RedeemDate DATE NOT NULL,
  ShopID INT NOT NULL DEFAULT 0,
  StockInvID INT NOT NULL DEFAULT 0,
  MemberID INT NOT NULL DEFAULT 0,
  TotalRedeemPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  AfterRedeemPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  PaymentAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  IsForPayment INT NOT NULL DEFAULT 0,
  PayForTransactionID INT NOT NULL DEFAULT 0,
  PayForComputerID INT NOT NULL DEFAULT 0,
  RedeemStaffID INT NOT NULL DEFAULT 0,
  VoidStaffID INT NOT NULL DEFAULT 0,
  RedeemNote VARCHAR(500) NOT NULL DEFAULT '',
  UpdateDate DATETIME NULL,
  RedeemDateTime DATETIME NULL,
  VoidDateTime DATETIME NULL,
  VoidReason VARCHAR(500) NULL,
  PRIMARY KEY (TransactionID, ComputerID),
  KEY IX_PayFor (PayForTransactionID, PayForComputerID, IsForPayment, TransactionStatusID),
  KEY IX_ShopDate (ShopID, RedeemDate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RedeemPointOrderDetail (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  OrderDetailID INT NOT NULL,
  RedeemID INT NOT NULL DEFAULT 0,
  ProductID INT NOT NULL DEFAULT 0,
  Amount DECIMAL(18,4) NOT NULL DEFAULT 0,
  IsCreateVoucherCoupon INT NOT NULL DEFAULT 0,
  VoucherTypeID INT NOT NULL DEFAULT 0,
  CreateVoucherNo VARCHAR(50) NOT NULL DEFAULT '',
  TypeID INT NOT NULL DEFAULT 0,
  VoucherExpireDate DATE NULL,
  PointPerUnit DECIMAL(18,4) NOT NULL DEFAULT 0,
  PointPerPaymentAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  PaymentAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID),
  KEY IX_Voucher (VoucherTypeID, CreateVoucherNo)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE VoucherDetail (
  VoucherTypeID INT NOT NULL,
  TypeID INT NOT NULL DEFAULT 0,
  VoucherTypeName VARCHAR(200) NOT NULL DEFAULT '',
  VoucherHeader VARCHAR(50) NOT NULL DEFAULT '',
  ReuseCoupon INT NOT NULL DEFAULT 0,
  ExpireDateAfterCreate INT NOT NULL DEFAULT 0,
  Activated INT NOT NULL DEFAULT 1,
  Deleted INT NOT NULL DEFAULT 0,
  PRIMARY KEY (VoucherTypeID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- ---------------------------------------------------------------- Prepaid (7)
CREATE TABLE PrepaidCardInfo (
  CardID INT NOT NULL,
  ProductLevelID INT NOT NULL,
  CardNo VARCHAR(50) NOT NULL DEFAULT '',
  Activated INT NOT NULL DEFAULT 1,
  Deleted INT NOT NULL DEFAULT 0,
  CurrentAmountMoney DECIMAL(18,4) NOT NULL DEFAULT 0,
  DepositMoney DECIMAL(18,4) NOT NULL DEFAULT 0,
  MemberOrStaff INT NOT NULL DEFAULT 0,
  MemberID INT NOT NULL DEFAULT 0,
  ExpireDate DATE NULL,
  CreateDate DATETIME NULL,
  UpdateDate DATETIME NULL,
  CreateStaffID INT NOT NULL DEFAULT 0,
  OnlineStatus INT NOT NULL DEFAULT 1,
  OldCardID INT NOT NULL DEFAULT 0,
  OldProductLevelID INT NOT NULL DEFAULT 0,
  OldCardNo VARCHAR(50) NOT NULL DEFAULT '',
  PRIMARY KEY (CardID, ProductLevelID),
  KEY IX_CardNo (CardNo),
  KEY IX_Member (MemberID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE PrepaidCardHistory (
  HistoryID VARCHAR(50) NOT NULL,
  HistoryComputerID INT NOT NULL DEFAULT 0,
  CardID INT NOT NULL,
  ProductLevelID INT NOT NULL,
  PrepaidType INT NOT NULL,
  Amount DECIMAL(18,4) NOT NULL DEFAULT 0,
  PreviousAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  PrepaidDate DATE NOT NULL,
  ReceiptNumber VARCHAR(255) NOT NULL DEFAULT '',
  TransactionID INT NOT NULL DEFAULT 0,
  ComputerID INT NOT NULL DEFAULT 0,
  OrderID INT NOT NULL DEFAULT 0,
  MemberID INT NOT NULL DEFAULT 0,
  StaffID INT NOT NULL DEFAULT 0,
  PrepaidComment VARCHAR(500) NOT NULL DEFAULT '',
  InsertProductLevelID INT NOT NULL DEFAULT 0,
  ShopCode VARCHAR(50) NOT NULL DEFAULT '',
  ShopName VARCHAR(200) NOT NULL DEFAULT '',
  HistoryDateTime DATETIME NULL,
  InsertAtHQDateTime DATETIME NULL,
  AlreadyExportToHQ INT NOT NULL DEFAULT 0,
  PRIMARY KEY (HistoryID, HistoryComputerID),
  KEY IX_Trans (TransactionID, ComputerID, PrepaidType),
  KEY IX_Card (ProductLevelID, CardID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE PrepaidCard_MoveHistory (
  HistoryID VARCHAR(50) NOT NULL,
  HistoryComputerID INT NOT NULL DEFAULT 0,
  CardID INT NOT NULL DEFAULT 0,
  ProductLevelID INT NOT NULL DEFAULT 0,
  PrepaidAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  ToCardID INT NOT NULL DEFAULT 0,
  ToProductLevelID INT NOT NULL DEFAULT 0,
  ToAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  NewPrepaidAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  MoveDate DATE NOT NULL,
  MoveCardType INT NOT NULL DEFAULT 0,
  StaffID INT NOT NULL DEFAULT 0,
  MoveReason VARCHAR(500) NOT NULL DEFAULT '',
  InsertAtProductLevelID INT NOT NULL DEFAULT 0,
  ShopCode VARCHAR(50) NOT NULL DEFAULT '',
  ShopName VARCHAR(200) NOT NULL DEFAULT '',
  HistoryDateTime DATETIME NULL,
  InsertAtHQDateTime DATETIME NULL,
  AlreadyExportToHQ INT NOT NULL DEFAULT 0,
  PRIMARY KEY (HistoryID, HistoryComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE PrepaidCardTopupDetail (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  CardID INT NOT NULL,
  CardProductLevelID INT NOT NULL,
  MemberID INT NOT NULL DEFAULT 0,
  ShopID INT NOT NULL DEFAULT 0,
  TopupDate DATE NOT NULL,
  TotalTopupAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  AlreadyRefundAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  InsertDate DATETIME NULL,
  UpdateDate DATETIME NULL,
  TransactionStatusID INT NOT NULL DEFAULT 2,
  AlreadyExportToHQ INT NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, CardID, CardProductLevelID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE PrepaidCardRefundDetail (
  RefundID INT NOT NULL,
  RefundComputerID INT NOT NULL,
  SessionID INT NOT NULL DEFAULT 0,
  RefundStatus INT NOT NULL DEFAULT 0,
  RefundDate DATE NOT NULL,
  DocType INT NOT NULL DEFAULT 0,
  ReceiptYear INT NOT NULL DEFAULT 0,
  ReceiptMonth INT NOT NULL DEFAULT 0,
  ReceiptID INT NOT NULL DEFAULT 0,
  ShopID INT NOT NULL DEFAULT 0,
  MemberID INT NOT NULL DEFAULT 0,
  CardID INT NOT NULL DEFAULT 0,
  CardProductLevelID INT NOT NULL DEFAULT 0,
  RefundAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  AfterRefundAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  RefundFromTransactionID INT NOT NULL DEFAULT 0,
  RefundFromComputerID INT NOT NULL DEFAULT 0,
  RefundNote VARCHAR(500) NOT NULL DEFAULT '',
  RefundStaffID INT NOT NULL DEFAULT 0,
  RefundDateTime DATETIME NULL,
  UpdateDate DATETIME NULL,
  AlreadyExportToHQ INT NOT NULL DEFAULT 0,
  PRIMARY KEY (RefundID, RefundComputerID),
  KEY IX_ShopDate (ShopID, RefundDate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE OrderPrepaidTopupInfoFront (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  OrderDetailID INT NOT NULL,
  CardID INT NOT NULL DEFAULT -1,
  CardProductLevelID INT NOT NULL DEFAULT -1,
  CardNo VARCHAR(50) NOT NULL DEFAULT '',
  TopupAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  SalePrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  DepositAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  MemberID INT NOT NULL DEFAULT 0,
  ExpireDate DATE NULL,
  ForSystemType INT NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE ProductPrepaidSetting (
  ProductPrepaidID INT NOT NULL,
  ProductID INT NOT NULL,
  AddPrepaidAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  ExpireDate DATE NULL,
  ExpireDateAfterCreate INT NOT NULL DEFAULT 0,
  ForMemberOnly INT NOT NULL DEFAULT 0,
  ForSystemType INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ProductPrepaidID),
  KEY IX_Product (ProductID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- ---------------------------------------------------------------- Promotion package (3)
CREATE TABLE MemberPromotionPackage (
  PackageID VARCHAR(50) NOT NULL,
  AlreadyExportToHQ INT NOT NULL DEFAULT 0,
  PRIMARY KEY (PackageID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE MemberPromotionPackageComponent (
  PackageID VARCHAR(50) NOT NULL,
  ComponentID INT NOT NULL,
  PRIMARY KEY (PackageID, ComponentID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE MemberPromotionPackageDetail (
  PackageID VARCHAR(50) NOT NULL,
  DetailID INT NOT NULL,
  AlreadyExportToHQ INT NOT NULL DEFAULT 0,
  PRIMARY KEY (PackageID, DetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- ---------------------------------------------------------------- Front program (22)
CREATE TABLE Members (
  MemberID INT NOT NULL,
  MemberCode VARCHAR(50) NOT NULL DEFAULT '',
  MemberFirstName VARCHAR(100) NOT NULL DEFAULT '',
  MemberLastName VARCHAR(100) NOT NULL DEFAULT '',
  MemberGroupID INT NOT NULL DEFAULT 0,
  MemberBirthDay DATE NULL,
  MemberTelephone VARCHAR(50) NULL,
  MemberMobile VARCHAR(50) NULL,
  MemberExpiration DATE NULL,
  Activated INT NOT NULL DEFAULT 1,
  PRIMARY KEY (MemberID),
  KEY IX_MemberCode (MemberCode)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE Staffs (
  StaffID INT NOT NULL,
  StaffCode VARCHAR(100) NOT NULL DEFAULT '',
  StaffFirstName VARCHAR(100) NOT NULL DEFAULT '',
  StaffLastName VARCHAR(100) NOT NULL DEFAULT '',
  StaffPassword VARCHAR(100) NOT NULL DEFAULT '',
  Deleted INT NOT NULL DEFAULT 0,
  PRIMARY KEY (StaffID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE Products (
  ProductID INT NOT NULL,
  ProductDeptID INT NOT NULL DEFAULT 0,
  ProductCode VARCHAR(50) NOT NULL DEFAULT '',
  ProductName VARCHAR(200) NOT NULL DEFAULT '',
  Deleted INT NOT NULL DEFAULT 0,
  ProductSet INT NOT NULL DEFAULT 0,
  ProductOrdering INT NOT NULL DEFAULT 0,
  IsOutOfStock INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ProductID),
  KEY IX_ProductCode (ProductCode)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE ProductDept (
  ProductDeptID INT NOT NULL,
  ProductGroupID INT NOT NULL,
  PRIMARY KEY (ProductDeptID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE ProductGroup (
  ProductGroupID INT NOT NULL,
  ProductLevelID INT NOT NULL,
  PRIMARY KEY (ProductGroupID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE ProductPrice (
  ProductID INT NOT NULL,
  SaleMode INT NOT NULL,
  FromDate DATE NOT NULL,
  ToDate DATE NULL,
  MainPrice INT NOT NULL DEFAULT 0,
  ProductPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (ProductID, SaleMode, FromDate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Shop = product level.
CREATE TABLE ProductLevel (
  ProductLevelID INT NOT NULL,
  ProductLevelCode VARCHAR(50) NOT NULL DEFAULT '',
  ProductLevelName VARCHAR(200) NOT NULL DEFAULT '',
  PRIMARY KEY (ProductLevelID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE DocumentType (
  DocumentTypeID INT NOT NULL,
  ShopID INT NOT NULL,
  ComputerID INT NOT NULL,
  LangID INT NOT NULL,
  DocumentTypeHeader VARCHAR(50) NOT NULL DEFAULT '',
  PRIMARY KEY (DocumentTypeID, ShopID, ComputerID, LangID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Single row.
CREATE TABLE Property (
  PropertyID INT NOT NULL,
  FrontSystemType INT NOT NULL DEFAULT 0,
  BrandID INT NOT NULL DEFAULT 0,
  HeadOrBranch INT NOT NULL DEFAULT 0,
  AutoCloseTransactionAfterPaid INT NOT NULL DEFAULT 0,
  PRIMARY KEY (PropertyID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE ComputerAccess (
  ComputerID INT NOT NULL,
  ProductLevelID INT NOT NULL,
  PRIMARY KEY (ComputerID, ProductLevelID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE ComputerName (
  ComputerID INT NOT NULL,
  ComputerName VARCHAR(100) NOT NULL DEFAULT '',
  ShopID INT NOT NULL DEFAULT 0,
  PrintVoidBillOption INT NOT NULL DEFAULT 0,
  PrintReceiptFromOPOS INT NOT NULL DEFAULT 1,
  ReceiptPrinterName VARCHAR(100) NOT NULL DEFAULT '',
  ReceiptMarginLeft INT NOT NULL DEFAULT 0,
  ReceiptPaperWidth INT NOT NULL DEFAULT 80,
  ReceiptNextNoLine INT NOT NULL DEFAULT 0,
  OPOSPrinterCodePage INT NOT NULL DEFAULT 0,
  PRIMARY KEY (ComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE PayType (
  PayTypeID INT NOT NULL,
  TypeID INT NOT NULL DEFAULT 0,
  PayTypeCode VARCHAR(50) NOT NULL DEFAULT '',
  DisplayName VARCHAR(100) NOT NULL DEFAULT '',
  MaximumCanPayPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  NotCheckSamePaymentDetail INT NOT NULL DEFAULT 0,
  IsOtherReceipt INT NOT NULL DEFAULT 0,
  PRIMARY KEY (PayTypeID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Closed bills.
CREATE TABLE OrderTransaction (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  SaleDate DATE NOT NULL,
  ShopID INT NOT NULL DEFAULT 0,
  MemberDiscountID INT NOT NULL DEFAULT 0,
  DocType INT NOT NULL DEFAULT 0,
  ReceiptYear INT NOT NULL DEFAULT 0,
  ReceiptMonth INT NOT NULL DEFAULT 0,
  ReceiptID INT NOT NULL DEFAULT 0,
  CloseComputerID INT NOT NULL DEFAULT 0,
  VoidStaffID INT NOT NULL DEFAULT 0,
  TransactionStatusID INT NOT NULL DEFAULT 0,
  VoidTime DATETIME NULL,
  ReferenceNo VARCHAR(50) NOT NULL DEFAULT '',
  VATPercent DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceChargePercent DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID),
  KEY IX_SaleDate (SaleDate, ShopID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Open bill.
CREATE TABLE OrderTransactionFront (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  SaleDate DATE NOT NULL,
  ShopID INT NOT NULL DEFAULT 0,
  MemberDiscountID INT NOT NULL DEFAULT 0,
  DocType INT NOT NULL DEFAULT 0,
  ReceiptYear INT NOT NULL DEFAULT 0,
  ReceiptMonth INT NOT NULL DEFAULT 0,
  ReceiptID INT NOT NULL DEFAULT 0,
  CloseComputerID INT NOT NULL DEFAULT 0,
  VoidStaffID INT NOT NULL DEFAULT 0,
  TransactionStatusID INT NOT NULL DEFAULT 0,
  VoidTime DATETIME NULL,
  ReferenceNo VARCHAR(50) NOT NULL DEFAULT '',
  VATPercent DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceChargePercent DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE OrderDetail (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  OrderDetailID INT NOT NULL,
  ProductID INT NOT NULL,
  OrderStatusID INT NOT NULL,
  ProductSetType INT NOT NULL DEFAULT 0,
  Amount DECIMAL(18,4) NOT NULL DEFAULT 0,
  VATType INT NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE OrderDetailFront (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  OrderDetailID INT NOT NULL,
  ProductID INT NOT NULL,
  OrderStatusID INT NOT NULL,
  ProductSetType INT NOT NULL DEFAULT 0,
  Amount DECIMAL(18,4) NOT NULL DEFAULT 0,
  VATType INT NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE OrderDiscountDetail (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  OrderDetailID INT NOT NULL,
  TotalPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  SalePrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- OrderID = OrderDetailID.
CREATE TABLE OrderDetailPriceCalculateTemp (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  OrderID INT NOT NULL,
  FoodTotalPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  CalculatePrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, OrderID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE PayDetail (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  PayDetailID INT NOT NULL,
  PayTypeID INT NOT NULL,
  SmartCardType INT NOT NULL DEFAULT 0,
  Amount DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, PayDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE PayDetailFront (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  PayDetailID INT NOT NULL,
  PayTypeID INT NOT NULL,
  SmartCardType INT NOT NULL DEFAULT 0,
  Amount DECIMAL(18,4) NOT NULL DEFAULT 0,
  PRIMARY KEY (TransactionID, ComputerID, PayDetailID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE PayByVoucher (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  PayVoucherID INT NOT NULL,
  VoucherTypeID INT NOT NULL DEFAULT 0,
  CouponVoucherNo VARCHAR(50) NOT NULL DEFAULT '',
  PRIMARY KEY (TransactionID, ComputerID, PayVoucherID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE PayByVoucherFront (
  TransactionID INT NOT NULL,
  ComputerID INT NOT NULL,
  PayVoucherID INT NOT NULL,
  VoucherTypeID INT NOT NULL DEFAULT 0,
  CouponVoucherNo VARCHAR(50) NOT NULL DEFAULT '',
  PRIMARY KEY (TransactionID, ComputerID, PayVoucherID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- ---------------------------------------------------------------- Tables used by the stubs/ replacements
-- (verbatim from the agreed list; they take the database's utf8mb4_general_ci default set above)
-- Shop (= ProductLevel, in schema-notes) settings that clsUtilData exposes. One row per shop.
CREATE TABLE ShopProperty (
  ShopID INT NOT NULL PRIMARY KEY,
  HasRedeemFeature INT NOT NULL DEFAULT 1,            -- 0 none / 1 local / 2 online HQ
  SearchMemberOnline INT NOT NULL DEFAULT 0,
  IsServiceChargeIncludeVAT INT NOT NULL DEFAULT 0,
  PrintBarCodeForCouponVoucherInReciept INT NOT NULL DEFAULT 0,
  RequiredNoteForVoidTransaction INT NOT NULL DEFAULT 0,
  IsStockAtRealTime INT NOT NULL DEFAULT 0,
  VoidBillProduceProductOption INT NOT NULL DEFAULT 0,
  ReprintSearchTimeCondition INT NOT NULL DEFAULT 0,
  VoidSearchTimeCondition INT NOT NULL DEFAULT 0,
  ShopVAT DECIMAL(18,4) NOT NULL DEFAULT 7,
  ServiceChargePercent DECIMAL(18,4) NOT NULL DEFAULT 0,
  ServiceChargeType INT NOT NULL DEFAULT 1,            -- POSTypeClass.ServiceChargeType value
  VATRoundType INT NOT NULL DEFAULT 0,
  NoDigitForRoundingDecimal INT NOT NULL DEFAULT 2,
  NoDecimalDigitForCalculateVAT INT NOT NULL DEFAULT 2,
  ResetReceiptType INT NOT NULL DEFAULT 0,
  DisplayYear INT NOT NULL DEFAULT 0,
  DiscountFromRedeemPoint INT NOT NULL DEFAULT 1,
  HasPrepaidCardFeature INT NOT NULL DEFAULT 1,
  PrepaidFeatureType INT NOT NULL DEFAULT 1,           -- 1 local / 2 HQ
  HasPrepaidCardTopupDetailTable INT NOT NULL DEFAULT 1,
  RefundFromTopupReceiptFeature INT NOT NULL DEFAULT 0,
  SelectTopupReceiptWhenPayment INT NOT NULL DEFAULT 0,
  ThirdPartyRewardSystem INT NOT NULL DEFAULT 0,       -- 1 = Ponta
  HasOfflineMemberForReward INT NOT NULL DEFAULT 0,
  CRMFeature INT NOT NULL DEFAULT 0,
  MemberPromotionPackageFeature INT NOT NULL DEFAULT 0,
  LockInputMember INT NOT NULL DEFAULT 0,
  HasiNetLogaFeature INT NOT NULL DEFAULT 0,
  HasValueDesignCashCardFeature INT NOT NULL DEFAULT 0
) ENGINE=InnoDB;
CREATE TABLE StaffPermission (StaffID INT NOT NULL, PermissionCode VARCHAR(100) NOT NULL, PRIMARY KEY (StaffID, PermissionCode)) ENGINE=InnoDB;
CREATE TABLE ProgramProperty (PropertyID INT NOT NULL PRIMARY KEY, PropertyValue INT NOT NULL DEFAULT 0, PropertyTextValue VARCHAR(255) NOT NULL DEFAULT '') ENGINE=InnoDB;
CREATE TABLE LanguageText (LangID INT NOT NULL DEFAULT 1, TextGroup INT NOT NULL, TextID INT NOT NULL, TextValue VARCHAR(500) NOT NULL DEFAULT '', PRIMARY KEY (LangID, TextGroup, TextID)) ENGINE=InnoDB;
CREATE TABLE ReceiptHeaderFooter (ShopID INT NOT NULL, LineType INT NOT NULL, LineOrder INT NOT NULL, TextInLine VARCHAR(255) NULL, PRIMARY KEY (ShopID, LineType, LineOrder)) ENGINE=InnoDB;
CREATE TABLE ReceiptNumberCounter (ShopID INT NOT NULL, DocumentTypeID INT NOT NULL, ReceiptYear INT NOT NULL, ReceiptMonth INT NOT NULL, ReceiptID INT NOT NULL DEFAULT 0, PRIMARY KEY (ShopID, DocumentTypeID, ReceiptYear, ReceiptMonth)) ENGINE=InnoDB;
CREATE TABLE ErrorLog (ErrorID INT NOT NULL AUTO_INCREMENT PRIMARY KEY, ErrorDateTime DATETIME NULL, ErrorText TEXT NULL) ENGINE=InnoDB;
CREATE TABLE ManualKeyInputMemberHistory (HistoryID INT NOT NULL AUTO_INCREMENT PRIMARY KEY, TransactionID INT NOT NULL DEFAULT 0, ComputerID INT NOT NULL DEFAULT 0, MemberID INT NOT NULL DEFAULT 0, StaffID INT NOT NULL DEFAULT 0, ActionComputerID INT NOT NULL DEFAULT 0, ActionTime DATETIME NULL, ShopID INT NOT NULL DEFAULT 0, ActionType INT NOT NULL DEFAULT 0, Reason VARCHAR(500) NOT NULL DEFAULT '') ENGINE=InnoDB;
CREATE TABLE ReasonOrderDetail (ReasonOrderID INT NOT NULL AUTO_INCREMENT PRIMARY KEY, TransactionID INT NOT NULL DEFAULT 0, ComputerID INT NOT NULL DEFAULT 0, StaffID INT NOT NULL DEFAULT 0, ReasonID VARCHAR(50) NOT NULL DEFAULT '', ReasonGroup INT NOT NULL DEFAULT 0, ActionTime DATETIME NULL) ENGINE=InnoDB;
CREATE TABLE CouponVoucherCreateHistory (HistoryID INT NOT NULL AUTO_INCREMENT PRIMARY KEY, ShopID INT NOT NULL DEFAULT 0, TransactionID INT NOT NULL DEFAULT 0, ComputerID INT NOT NULL DEFAULT 0, VoucherTypeID INT NOT NULL DEFAULT 0, CouponVoucherNo VARCHAR(50) NOT NULL DEFAULT '', ExpireDate DATE NULL, FromWebSale INT NOT NULL DEFAULT 0, CreateDateTime DATETIME NULL) ENGINE=InnoDB;
CREATE TABLE SaleDocument (DocumentID INT NOT NULL AUTO_INCREMENT PRIMARY KEY, ShopID INT NOT NULL DEFAULT 0, DocumentTypeID INT NOT NULL DEFAULT 0, TransactionID INT NOT NULL DEFAULT 0, ComputerID INT NOT NULL DEFAULT 0, DocumentDate DATE NULL, HeadOrBranch INT NOT NULL DEFAULT 0, StaffID INT NOT NULL DEFAULT 0, Note VARCHAR(500) NOT NULL DEFAULT '', UpdateDateTime DATETIME NULL) ENGINE=InnoDB;
CREATE TABLE SaleDocumentDetail (DocumentID INT NOT NULL, LineNo INT NOT NULL, ProductID INT NOT NULL DEFAULT 0, Amount DECIMAL(18,4) NOT NULL DEFAULT 0, RedeemPoint DECIMAL(18,4) NOT NULL DEFAULT 0, PRIMARY KEY (DocumentID, LineNo)) ENGINE=InnoDB;
CREATE TABLE ProductLevelLinkGroup (ProductLevelID INT NOT NULL, ProductGroupID INT NOT NULL, PRIMARY KEY (ProductLevelID, ProductGroupID)) ENGINE=InnoDB;
CREATE TABLE SyncRewardPointHistory (SyncID INT NOT NULL AUTO_INCREMENT PRIMARY KEY, ShopID INT NOT NULL DEFAULT 0, HistoryDateTime DATETIME NULL, HistoryID VARCHAR(50) NOT NULL DEFAULT '', HistoryComputerID INT NOT NULL DEFAULT 0, Remark VARCHAR(500) NOT NULL DEFAULT '', ActionDateTime DATETIME NULL) ENGINE=InnoDB;

-- ---------------------------------------------------------------- Seed rows
-- Shop 1, its settings (defaults), the main property row, computer 1 in shop 1.
INSERT INTO ProductLevel (ProductLevelID, ProductLevelCode, ProductLevelName) VALUES (1, 'S01', 'Main Shop');
INSERT INTO ShopProperty (ShopID) VALUES (1);
INSERT INTO Property (PropertyID, FrontSystemType, BrandID, HeadOrBranch, AutoCloseTransactionAfterPaid) VALUES (1, 0, 0, 0, 0);
INSERT INTO ComputerName (ComputerID, ComputerName, ShopID) VALUES (1, 'POS1', 1);
INSERT INTO ComputerAccess (ComputerID, ProductLevelID) VALUES (1, 1);
-- Staff 1 (code '1', password '1') with the permissions the module asks for.
INSERT INTO Staffs (StaffID, StaffCode, StaffFirstName, StaffLastName, StaffPassword, Deleted) VALUES (1, '1', 'Admin', 'Staff', '1', 0);
INSERT INTO StaffPermission (StaffID, PermissionCode) VALUES
  (1, 'EditPrepaidAmount_Front'), (1, 'MergeOrChangePrepaidCard_Front'), (1, 'RefundPrepaid'), (1, 'Void_Order_Transaction');
-- Pay types: 9 = enumPayType.SmartCardPayType, 10 = PayType.RedeemPayment; TypeID = PayTypeID (GetRedeemOrderDetail joins on TypeID).
INSERT INTO PayType (PayTypeID, TypeID, PayTypeCode, DisplayName) VALUES
  (1, 1, 'CASH', 'Cash'), (9, 9, 'PREPAID', 'Prepaid Card'), (10, 10, 'REDEEM', 'Redeem Point');
-- Document types 60 redeem, 62 void-redeem sale document, 65 prepaid refund: one row per (type, shop 1, ComputerID 0)
-- for LangID 1 (bill lists) and LangID 2 (refund slip header dt2).
INSERT INTO DocumentType (DocumentTypeID, ShopID, ComputerID, LangID, DocumentTypeHeader) VALUES
  (60, 1, 0, 1, 'RD'), (60, 1, 0, 2, 'RD'),
  (62, 1, 0, 1, 'VR'), (62, 1, 0, 2, 'VR'),
  (65, 1, 0, 1, 'RF'), (65, 1, 0, 2, 'RF');
-- Program properties read by the module, neutral values: 21 receipt item layout, 29 receipt option, 107 void below zero
-- (0 = refuse), 116 Ponta daily cap ('' = no limit), 153, 1098 (member search off).
INSERT INTO ProgramProperty (PropertyID, PropertyValue, PropertyTextValue) VALUES
  (21, 0, ''), (29, 0, ''), (107, 0, ''), (116, 0, ''), (153, 0, ''), (1098, 0, '');
