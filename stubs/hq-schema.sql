-- Head-office database of the stand-in head office (stubs/ClspRoMiSeForWeb.vb, reached by
-- ClspRoMiSeForWeb.CallWebservice.HQConnectionString / POS_HQ_CONNECTION). Load it into its own database.
-- The shop sends RewardPointSummary, RewardPointHistory, PrepaidCardInfo, PrepaidCardHistory and the
-- MemberPromotionPackage tables (rows replaced by key, matching columns by name); Members and
-- PrepaidCardInfo are also read by the head-office look-ups.

CREATE TABLE RewardPointSummary (
  MemberID INT NOT NULL PRIMARY KEY,
  TotalPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  UpdateDate DATETIME NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE RewardPointHistory (
  HistoryID VARCHAR(50) NOT NULL,
  HistoryComputerID INT NOT NULL DEFAULT 0,
  TransactionID INT NOT NULL DEFAULT 0,
  ComputerID INT NOT NULL DEFAULT 0,
  PointType INT NOT NULL DEFAULT 0,
  ShopID INT NOT NULL DEFAULT 0,
  ReceiptNumber VARCHAR(255) NOT NULL DEFAULT '',
  ReceiptPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalPointPrice DECIMAL(18,4) NOT NULL DEFAULT 0,
  PreviousPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  TotalPoint DECIMAL(18,4) NOT NULL DEFAULT 0,
  PointDate DATE NULL,
  MemberID INT NOT NULL DEFAULT 0,
  StaffID INT NOT NULL DEFAULT 0,
  HistoryDateTime DATETIME NULL,
  InsertAtHQDateTime DATETIME NULL,
  Reason VARCHAR(500) NOT NULL DEFAULT '',
  AlreadyExportToHQ INT NOT NULL DEFAULT 0,
  ShopCode VARCHAR(50) NOT NULL DEFAULT '',
  ShopName VARCHAR(200) NOT NULL DEFAULT '',
  BrandID INT NOT NULL DEFAULT 0,
  PRIMARY KEY (HistoryID, HistoryComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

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
  KEY IX_CardNo (CardNo)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE PrepaidCardHistory (
  HistoryID VARCHAR(50) NOT NULL,
  HistoryComputerID INT NOT NULL DEFAULT 0,
  CardID INT NOT NULL DEFAULT 0,
  ProductLevelID INT NOT NULL DEFAULT 0,
  PrepaidType INT NOT NULL DEFAULT 0,
  Amount DECIMAL(18,4) NOT NULL DEFAULT 0,
  PreviousAmount DECIMAL(18,4) NOT NULL DEFAULT 0,
  PrepaidDate DATE NULL,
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
  PRIMARY KEY (HistoryID, HistoryComputerID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

CREATE TABLE MemberPromotionPackage (
  PackageID VARCHAR(50) NOT NULL PRIMARY KEY,
  AlreadyExportToHQ INT NOT NULL DEFAULT 0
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

CREATE TABLE Members (
  MemberID INT NOT NULL PRIMARY KEY,
  MemberCode VARCHAR(50) NOT NULL DEFAULT '',
  MemberFirstName VARCHAR(100) NOT NULL DEFAULT '',
  MemberLastName VARCHAR(100) NOT NULL DEFAULT '',
  MemberGroupID INT NOT NULL DEFAULT 0,
  MemberBirthDay DATE NULL,
  MemberTelephone VARCHAR(50) NULL,
  MemberMobile VARCHAR(50) NULL,
  MemberExpiration DATE NULL,
  Activated INT NOT NULL DEFAULT 1,
  KEY IX_MemberCode (MemberCode)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;
