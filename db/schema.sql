-- The tables that the sale by product report reads, for MariaDB.
CREATE TABLE Languages (LangID INT PRIMARY KEY, CultureString VARCHAR(20) NOT NULL);
CREATE TABLE SaleMode (SaleModeID INT PRIMARY KEY, SaleModeName VARCHAR(50) NOT NULL);
-- Shops and master shops are product levels; a shop names its master shop.
CREATE TABLE ProductLevel (ProductLevelID INT PRIMARY KEY, ProductLevelName VARCHAR(100) NOT NULL, MasterShopID INT NULL);
-- The shops that a staff role may access.
CREATE TABLE StaffRoleAccess (StaffRoleID INT NOT NULL, ProductLevelID INT NOT NULL, PRIMARY KEY (StaffRoleID, ProductLevelID));
CREATE TABLE ProductGroup (ProductGroupID INT PRIMARY KEY, ProductGroupName VARCHAR(100) NOT NULL);
-- The categories of the products, each in a product group.
CREATE TABLE ProductDept (ProductDeptID INT PRIMARY KEY, ProductGroupID INT NOT NULL, ProductDeptName VARCHAR(100) NOT NULL);
CREATE TABLE Products (ProductID INT PRIMARY KEY, ProductDeptID INT NOT NULL, ProductCode VARCHAR(20) NOT NULL, ProductName VARCHAR(100) NOT NULL);
-- One line per product sold: Price is the unit price, 0 on a free line; Discount and VAT are the whole line's.
CREATE TABLE OrderDetail (OrderDetailID INT AUTO_INCREMENT PRIMARY KEY, ShopID INT NOT NULL, SaleDate DATETIME NOT NULL,
  SaleModeID INT NOT NULL, ProductID INT NOT NULL, Qty INT NOT NULL, Price DECIMAL(12,2) NOT NULL,
  Discount DECIMAL(12,2) NOT NULL DEFAULT 0, VAT DECIMAL(12,2) NOT NULL DEFAULT 0);
CREATE TABLE ProgramProperty (PropertyGroupID INT NOT NULL, PropertyID INT NOT NULL, KeyID INT NOT NULL, ShopID INT NOT NULL,
  PropertyValue INT NOT NULL, PRIMARY KEY (PropertyGroupID, PropertyID, KeyID, ShopID));
