-- Tables that the packing management summary page and its libraries read and write.

CREATE TABLE IF NOT EXISTS format_setting (
  LangID INT NOT NULL PRIMARY KEY,
  MaterialQtyFormat VARCHAR(30) NOT NULL
);
INSERT IGNORE INTO format_setting (LangID, MaterialQtyFormat) VALUES (2, '#,##0.00');

CREATE TABLE IF NOT EXISTS staffs (
  StaffID INT NOT NULL PRIMARY KEY,
  StaffFirstName VARCHAR(50) NOT NULL DEFAULT '',
  StaffLastName VARCHAR(50) NOT NULL DEFAULT '',
  CanPODocument TINYINT NOT NULL DEFAULT 0,
  CanApproveDocument TINYINT NOT NULL DEFAULT 0,
  CanCancelDocument TINYINT NOT NULL DEFAULT 0
);

CREATE TABLE IF NOT EXISTS shop_data (
  ShopID INT NOT NULL PRIMARY KEY,
  ShopName VARCHAR(100) NOT NULL DEFAULT ''
);

CREATE TABLE IF NOT EXISTS staffrole_shop (
  StaffRoleID INT NOT NULL,
  ShopID INT NOT NULL,
  PRIMARY KEY (StaffRoleID, ShopID)
);

CREATE TABLE IF NOT EXISTS staff_access_document (
  StaffID INT NOT NULL,
  DocumentID INT NOT NULL,
  ShopID INT NOT NULL,
  DocumentTypeID INT NOT NULL
);

CREATE TABLE IF NOT EXISTS document_batch (
  DocumentBatchID INT NOT NULL,
  ShopID INT NOT NULL,
  DocumentTypeID INT NOT NULL,
  InventoryID INT NOT NULL,
  StaffID INT NOT NULL DEFAULT 0,
  BatchNumber VARCHAR(30) NOT NULL DEFAULT '',
  BatchDate DATE NOT NULL,
  BatchStatus INT NOT NULL DEFAULT 0,
  BatchDeliveryDate DATE NULL,
  BatchNote VARCHAR(255) NOT NULL DEFAULT '',
  PRIMARY KEY (DocumentBatchID, ShopID)
);

CREATE TABLE IF NOT EXISTS document_batch_detail (
  DocumentBatchID INT NOT NULL,
  ShopID INT NOT NULL,
  MaterialID INT NOT NULL,
  Amount DECIMAL(18,4) NOT NULL
);

CREATE TABLE IF NOT EXISTS material_group (
  MaterialGroupID INT NOT NULL PRIMARY KEY,
  MaterialGroupName VARCHAR(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS material_dept (
  MaterialDeptID INT NOT NULL PRIMARY KEY,
  MaterialGroupID INT NOT NULL,
  MaterialDeptName VARCHAR(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS materials (
  MaterialID INT NOT NULL PRIMARY KEY,
  MaterialDeptID INT NOT NULL,
  MaterialCode VARCHAR(30) NOT NULL,
  MaterialName VARCHAR(100) NOT NULL,
  UnitLargeName VARCHAR(30) NOT NULL DEFAULT ''
);

-- The standard raw materials of one unit of a prefinish (semi-finished) material.
CREATE TABLE IF NOT EXISTS prefinish_standard (
  PrefinishMaterialID INT NOT NULL,
  MaterialID INT NOT NULL,
  Amount DECIMAL(18,4) NOT NULL,
  PRIMARY KEY (PrefinishMaterialID, MaterialID)
);
