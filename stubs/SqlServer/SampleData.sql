-- Sample data for the SQL Server stand-in: two assemblies. The Bicycle nests Hub in Wheel,
-- has quantities above 1 on several levels, and a Reflector with quantity 0.
USE BomFull
GO
INSERT INTO tblProducts (ProductID, AssemblyName, LastUpdated) VALUES (1, 'Bicycle', '2024-03-15T10:30:00');
INSERT INTO tblProducts (ProductID, AssemblyName, LastUpdated) VALUES (2, 'Scooter', '2024-04-02T09:00:00');
INSERT INTO tblSubAssm VALUES (1, 101, 'Wheel', 1, 0, 2, 'Spoked wheel', 'B');
INSERT INTO tblSubAssm VALUES (1, 102, 'Hub', 101, 1, 1, 'Front hub', 'A');
INSERT INTO tblSubAssm VALUES (1, 103, 'Brake', 1, 0, 2, 'Rim brake', 'A');
INSERT INTO tblParts VALUES (1, 1001, 'Bearing', 102, 1, 2, 'Ball bearing', 'A');
INSERT INTO tblParts VALUES (1, 1002, 'Spoke', 101, 1, 32, 'Steel spoke', 'C');
INSERT INTO tblParts VALUES (1, 1003, 'Brake Pad', 103, 1, 2, 'Rubber pad', 'A');
INSERT INTO tblParts VALUES (1, 1004, 'Frame Tube', 1, 0, 3, 'Aluminium tube', 'B');
INSERT INTO tblParts VALUES (1, 1005, 'Reflector', 1, 0, 0, 'Optional reflector', 'A');
INSERT INTO tblSubAssm VALUES (2, 201, 'Deck', 2, 0, 1, 'Scooter deck', 'A');
INSERT INTO tblParts VALUES (2, 2001, 'Grip Tape', 201, 1, 1, 'Anti-slip tape', 'A');
INSERT INTO tblParts VALUES (2, 2002, 'Scooter Wheel', 2, 0, 2, 'PU wheel', 'A');
GO
