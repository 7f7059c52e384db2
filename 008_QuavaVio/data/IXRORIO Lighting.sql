CREATE TABLE TiedAssemblies ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255));
INSERT INTO TiedAssemblies VALUES ('TAS6', 'Fixture Mounting Kit');
CREATE TABLE TiedAssemblySupplies ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50));
INSERT INTO TiedAssemblySupplies VALUES ('TAS7', 'Waterproof Wire Connector', 'WC-1', 1.5, 0, 0.5, '', '');
CREATE TABLE TiedAssemblyAssignments (ID COUNTER, TiedAssemblyKey TEXT(50), SupplyKey TEXT(50), Quantity INTEGER);
INSERT INTO TiedAssemblyAssignments (TiedAssemblyKey, SupplyKey, Quantity) VALUES ('TAS6', 'TAS7', 2);

CREATE TABLE AccessoryManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO AccessoryManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE Accessories ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), Visible YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Accessories VALUES ('ACC3', 'Photocell', 'MFR1', 'LT01', 'PC', '0,0,0', TRUE, 'PC-1', 25, 0, 10, '', '', '');

CREATE TABLE LightingManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO LightingManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE FixtureCategories ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO FixtureCategories VALUES ('FC1', 'Path Lights');
INSERT INTO FixtureCategories VALUES ('FC2', 'Up Lights');
CREATE TABLE Lamps ([Key] TEXT(50) PRIMARY KEY, ManufacturerKey TEXT(50), Description TEXT(255), Wattage DOUBLE, Voltage INTEGER, Custom YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50));
INSERT INTO Lamps VALUES ('LMP1', 'MFR1', '4 W LED Bi-Pin', 4, 12, FALSE, 'LED-4', 12, 0, 0, '', '');
INSERT INTO Lamps VALUES ('LMP2', 'MFR1', '7 W LED MR16', 7, 12, FALSE, 'LED-7', 18, 0, 0, '', '');
CREATE TABLE FixtureBases ([Key] TEXT(50) PRIMARY KEY, ManufacturerKey TEXT(50), CategoryKey TEXT(50), Description TEXT(255), BasePartNumber TEXT(50), Symbol TEXT(50), Color TEXT(20));
INSERT INTO FixtureBases VALUES ('FB1', 'MFR1', 'FC1', 'Brass Path Light', 'PL-100', 'L01', '255,200,0');
INSERT INTO FixtureBases VALUES ('FB2', 'MFR1', 'FC2', 'Bullet Up Light', 'UL-200', 'L02', '255,128,0');
CREATE TABLE Fixtures ([Key] TEXT(50) PRIMARY KEY, FixtureBaseKey TEXT(50), Description TEXT(255), BasePartNumber TEXT(50), Symbol TEXT(50), Color TEXT(20), LampIncluded YESNO, NumberOfLamps INTEGER, LampKey TEXT(50), SymbolLabel TEXT(50), PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Fixtures VALUES ('FX1', 'FB1', 'Brass Path Light 4 W', 'PL-100', 'L01', '255,200,0', TRUE, 1, 'LMP1', 'P1', 'PL-100-4', 145, 0, 30, '', '', 'TAS6');
INSERT INTO Fixtures VALUES ('FX2', 'FB2', 'Bullet Up Light 7 W', 'UL-200', 'L02', '255,128,0', FALSE, 1, 'LMP2', 'U1', 'UL-200-7', 120, 0, 30, '', '', 'TAS6');
CREATE TABLE FixtureConfigurations ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), LampIncluded YESNO, NumberOfLamps INTEGER, LampKey TEXT(50), SymbolLabel TEXT(50), PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO FixtureConfigurations VALUES ('FX1', 'Brass Path Light 4 W', TRUE, 1, 'LMP1', 'P1', 'PL-100-4', 145, 0, 30, '', '', 'TAS6');
INSERT INTO FixtureConfigurations VALUES ('FX2', 'Bullet Up Light 7 W', FALSE, 1, 'LMP2', 'U1', 'UL-200-7', 120, 0, 30, '', '', 'TAS6');

CREATE TABLE TransformerManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO TransformerManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE Transformers ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), Wattage DOUBLE, Voltage INTEGER, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Transformers VALUES ('TR1', '300 W Multi-Tap Transformer', 'MFR1', 'T01', 'T', '0,0,0', 300, 12, 'MT-300', 390, 0, 75, '', '', '');

CREATE TABLE Wire ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), WireLabel TEXT(20), Resistance DOUBLE, Color TEXT(20), UseInVoltageDropCalculations YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50));
INSERT INTO Wire VALUES ('LW12', '12/2 Low Voltage Cable', '12', 1.588, '255,0,0', TRUE, 'LV-12', 0.45, 0, 0.2, '', '');
INSERT INTO Wire VALUES ('LW10', '10/2 Low Voltage Cable', '10', 0.999, '0,0,255', TRUE, 'LV-10', 0.7, 0, 0.25, '', '');
