CREATE TABLE TiedAssemblies ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255));
INSERT INTO TiedAssemblies VALUES ('TAS8', 'Catch Basin Kit');
CREATE TABLE TiedAssemblySupplies ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50));
INSERT INTO TiedAssemblySupplies VALUES ('TAS9', '4 in Outlet Adapter', 'OA-4', 5, 0, 2, '', '');
CREATE TABLE TiedAssemblyAssignments (ID COUNTER, TiedAssemblyKey TEXT(50), SupplyKey TEXT(50), Quantity INTEGER);
INSERT INTO TiedAssemblyAssignments (TiedAssemblyKey, SupplyKey, Quantity) VALUES ('TAS8', 'TAS9', 1);

CREATE TABLE AccessoryManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO AccessoryManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE Accessories ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), Visible YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Accessories VALUES ('ACC4', 'Cleanout', 'MFR1', 'DA01', 'CO', '0,0,0', TRUE, 'CO-4', 18, 0, 12, '', '', '');

CREATE TABLE EquipmentManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO EquipmentManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE Equipment ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Equipment VALUES ('EQ1', '12 in Catch Basin', 'MFR1', 'D01', 'CB', '0,0,255', 'CB-12', 65, 0, 45, '', '', 'TAS8');
INSERT INTO Equipment VALUES ('EQ2', '6 in Round Grate', 'MFR1', 'D02', 'G', '0,0,255', 'RG-6', 22, 0, 15, '', '', '');
CREATE TABLE PipeManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO PipeManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE Pipe ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), InsideDiameter DOUBLE, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Pipe VALUES ('DP4', '4 in Corrugated Drain Pipe', 'MFR1', '4"', '0,128,255', 4, 'CP-4', 1.1, 0, 1.5, '', '', '');
INSERT INTO Pipe VALUES ('DP6', '6 in PVC Sewer Pipe', 'MFR1', '6"', '0,64,128', 6, 'SDR-6', 3.2, 0, 2, '', '', '');
CREATE TABLE LinearDrainManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO LinearDrainManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE LinearDrains ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), SymbolLabel TEXT(50), LineStyle INTEGER, LineThickness DOUBLE, Color TEXT(20), PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO LinearDrains VALUES ('LD1', '4 in Channel Drain', 'MFR1', 'CD', 2, 0.5, '0,0,255', 'CH-4', 18, 0, 9, '', '', '');
