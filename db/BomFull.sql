-- BomFull: the bill-of-materials database that SE BOM Reports reads.
-- tblSubAssm and tblParts hold each product's subassemblies and parts with their parent:
-- ParentType 0 is the product's frame (ParentId = ProductID), 1 a subassembly (ParentId =
-- SubAssmId). Product and subassembly ids never collide. sp_BuildTreeByFilter copies one
-- product's tree into the three result tables for one user.
CREATE DATABASE BomFull
GO
USE BomFull
GO
CREATE TABLE tblVersion (Major int NOT NULL, Minor int NOT NULL, Revision int NOT NULL, Modified datetime NULL);
CREATE TABLE tblProducts (ProductID int NOT NULL PRIMARY KEY, AssemblyName varchar(255) NOT NULL, LastUpdated datetime NULL);
CREATE TABLE tblSubAssm (ProductID int NOT NULL, SubAssmId int NOT NULL, SubAssmName varchar(255) NOT NULL,
    ParentId int NOT NULL, ParentType int NOT NULL, Quantity int NOT NULL, Description varchar(255) NULL, Revision varchar(50) NULL);
CREATE TABLE tblParts (ProductID int NOT NULL, PartId int NOT NULL, PartName varchar(255) NOT NULL,
    ParentId int NOT NULL, ParentType int NOT NULL, Quantity int NOT NULL, Description varchar(255) NULL, Revision varchar(50) NULL);
CREATE TABLE tblResultProducts (UserID int NOT NULL, ProductId int NOT NULL, AssemblyName varchar(255) NOT NULL, LastUpdated datetime NULL);
CREATE TABLE tblResultSubAssm (UserID int NOT NULL, SubAssmId int NOT NULL, SubAssmName varchar(255) NOT NULL,
    ParentId int NOT NULL, ParentType int NOT NULL, Quantity int NOT NULL, Description varchar(255) NULL, Revision varchar(50) NULL);
CREATE TABLE tblResultParts (UserID int NOT NULL, PartId int NOT NULL, PartName varchar(255) NOT NULL,
    ParentId int NOT NULL, ParentType int NOT NULL, Quantity int NOT NULL, Description varchar(255) NULL, Revision varchar(50) NULL);
INSERT INTO tblVersion (Major, Minor, Revision, Modified) VALUES (1, 0, 0, '2005-01-01T00:00:00');
GO
-- The assemblies whose name is LIKE @strFilter.
CREATE PROCEDURE sp_se_GetAssembliesNames
    @strFilter varchar(255) = '%'
AS
SELECT ProductID, AssemblyName, LastUpdated FROM tblProducts WHERE AssemblyName LIKE @strFilter ORDER BY AssemblyName;
GO
-- The parts anywhere in the assembly @strAssemblyName whose name is LIKE @strFilter (NULL: all).
CREATE PROCEDURE sp_se_GetAssemblyParts
    @strFilter varchar(255) = NULL,
    @strAssemblyName varchar(255)
AS
SELECT DISTINCT p.PartName, p.Description, p.Revision
FROM tblParts p JOIN tblProducts a ON a.ProductID = p.ProductID
WHERE a.AssemblyName = @strAssemblyName AND (@strFilter IS NULL OR p.PartName LIKE @strFilter)
ORDER BY p.PartName;
GO
CREATE PROCEDURE sp_BuildTreeByFilter
    @intUserID int,
    @intProductID int
AS
DELETE FROM tblResultProducts WHERE UserID = @intUserID;
DELETE FROM tblResultSubAssm WHERE UserID = @intUserID;
DELETE FROM tblResultParts WHERE UserID = @intUserID;
INSERT INTO tblResultProducts (UserID, ProductId, AssemblyName, LastUpdated)
SELECT @intUserID, ProductID, AssemblyName, LastUpdated FROM tblProducts WHERE ProductID = @intProductID;
INSERT INTO tblResultSubAssm (UserID, SubAssmId, SubAssmName, ParentId, ParentType, Quantity, Description, Revision)
SELECT @intUserID, SubAssmId, SubAssmName, ParentId, ParentType, Quantity, Description, Revision FROM tblSubAssm WHERE ProductID = @intProductID;
INSERT INTO tblResultParts (UserID, PartId, PartName, ParentId, ParentType, Quantity, Description, Revision)
SELECT @intUserID, PartId, PartName, ParentId, ParentType, Quantity, Description, Revision FROM tblParts WHERE ProductID = @intProductID;
GO
