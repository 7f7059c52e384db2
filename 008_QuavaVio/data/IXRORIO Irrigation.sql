CREATE TABLE Suppliers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO Suppliers VALUES ('SUP1', 'Local Irrigation Supply');

CREATE TABLE TiedAssemblies ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255));
INSERT INTO TiedAssemblies VALUES ('TAS1', 'Valve Box Assembly');
CREATE TABLE TiedAssemblySupplies ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50));
INSERT INTO TiedAssemblySupplies VALUES ('TAS2', 'Valve Box 10 in Round', 'VB-10', 14.5, 0, 6, '', 'SUP1');
INSERT INTO TiedAssemblySupplies VALUES ('TAS3', 'Gravel Bag', 'GR-1', 4, 0, 1, '', 'SUP1');
CREATE TABLE TiedAssemblyAssignments (ID COUNTER, TiedAssemblyKey TEXT(50), SupplyKey TEXT(50), Quantity INTEGER);
INSERT INTO TiedAssemblyAssignments (TiedAssemblyKey, SupplyKey, Quantity) VALUES ('TAS1', 'TAS2', 1);
INSERT INTO TiedAssemblyAssignments (TiedAssemblyKey, SupplyKey, Quantity) VALUES ('TAS1', 'TAS3', 2);

CREATE TABLE Layers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100), Enabled YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50));
INSERT INTO Layers VALUES ('LAY1', 'Edging', TRUE, 'ED-1', 1.2, 0, 0.8, '', '');

CREATE TABLE SprinklerManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO SprinklerManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE Sprinklers ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Type INTEGER, ArcPattern TEXT(10), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), InletSize INTEGER, InletType INTEGER, Visible YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Sprinklers VALUES ('SPR1', '12 ft Spray Full Circle', 'MFR1', 0, '360', 'S01-1', 'A', '0,0,255', 2, 3, TRUE, 'SP12-F', 3.1, 0, 4, '', 'SUP1', '');
INSERT INTO Sprinklers VALUES ('SPR2', '12 ft Spray Half Circle', 'MFR1', 0, '180', 'S01-4', 'B', '0,0,255', 2, 3, TRUE, 'SP12-H', 3.1, 0, 4, '', 'SUP1', '');
INSERT INTO Sprinklers VALUES ('SPR3', 'Rotor Adjustable Arc', 'MFR1', 3, '360', 'S09-1', 'C', '0,128,0', 3, 3, TRUE, 'RT-40', 12.5, 0, 8, '', 'SUP1', '');
CREATE TABLE SprinklerPerformance ([Key] TEXT(50) PRIMARY KEY, SprinklerKey TEXT(50), Pressure DOUBLE, Flow DOUBLE, Radius DOUBLE, MinRadius DOUBLE, MaxRadius DOUBLE, Radius2 DOUBLE, MinRadius2 DOUBLE, MaxRadius2 DOUBLE);
INSERT INTO SprinklerPerformance VALUES ('SPR1-20', 'SPR1', 20, 1.3, 10, 7, 10, 0, 0, 0);
INSERT INTO SprinklerPerformance VALUES ('SPR1-30', 'SPR1', 30, 1.6, 12, 9, 12, 0, 0, 0);
INSERT INTO SprinklerPerformance VALUES ('SPR2-20', 'SPR2', 20, 0.65, 10, 7, 10, 0, 0, 0);
INSERT INTO SprinklerPerformance VALUES ('SPR2-30', 'SPR2', 30, 0.8, 12, 9, 12, 0, 0, 0);
INSERT INTO SprinklerPerformance VALUES ('SPR3-40', 'SPR3', 40, 3, 35, 26, 35, 0, 0, 0);
INSERT INTO SprinklerPerformance VALUES ('SPR3-50', 'SPR3', 50, 3.5, 38, 28, 38, 0, 0, 0);
CREATE TABLE SprayNozzleBodies ([Key] TEXT(50) PRIMARY KEY, ManufacturerKey TEXT(50), Description TEXT(255), BodyType INTEGER, InletSize INTEGER, InletType INTEGER, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO SprayNozzleBodies VALUES ('SNB1', 'MFR1', '4 in Pop-up Body', 0, 2, 3, 'PB-4', 2.2, 0, 0, '', 'SUP1', '');

CREATE TABLE BackflowManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO BackflowManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE Backflows ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), InletSize INTEGER, InletType INTEGER, Visible YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Backflows VALUES ('BF1', '1 in Pressure Vacuum Breaker', 'MFR1', 'B01', 'PVB', '255,0,0', 4, 2, TRUE, 'PVB-1', 180, 0, 45, '', 'SUP1', '');
INSERT INTO Backflows VALUES ('BF2', '1 in Reduced Pressure Assembly', 'MFR1', 'B02', 'RP', '255,0,0', 4, 2, TRUE, 'RP-1', 420, 0, 60, '', 'SUP1', '');
CREATE TABLE BackflowPerformance ([Key] TEXT(50) PRIMARY KEY, BackflowKey TEXT(50), Flow DOUBLE, Loss DOUBLE);
INSERT INTO BackflowPerformance VALUES ('BF1-5', 'BF1', 5, 2);
INSERT INTO BackflowPerformance VALUES ('BF1-15', 'BF1', 15, 4);
INSERT INTO BackflowPerformance VALUES ('BF1-30', 'BF1', 30, 9);
INSERT INTO BackflowPerformance VALUES ('BF2-5', 'BF2', 5, 11);
INSERT INTO BackflowPerformance VALUES ('BF2-30', 'BF2', 30, 14);

CREATE TABLE ControlValveManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO ControlValveManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE ControlValves ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), InletSize INTEGER, InletType INTEGER, OutletSize INTEGER, OutletType INTEGER, Visible YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO ControlValves VALUES ('CV1', '1 in Electric Valve', 'MFR1', 'V01', 'V', '0,128,0', 4, 2, 4, 2, TRUE, 'EV-100', 24, 0, 15, '', 'SUP1', 'TAS1');
INSERT INTO ControlValves VALUES ('CV2', '1 1/2 in Electric Valve', 'MFR1', 'V01', 'V', '0,128,0', 6, 2, 6, 2, TRUE, 'EV-150', 68, 0, 20, '', 'SUP1', 'TAS1');
CREATE TABLE ControlValvePerformance ([Key] TEXT(50) PRIMARY KEY, ControlValveKey TEXT(50), Flow DOUBLE, Loss DOUBLE);
INSERT INTO ControlValvePerformance VALUES ('CV1-5', 'CV1', 5, 1.5);
INSERT INTO ControlValvePerformance VALUES ('CV1-20', 'CV1', 20, 2.6);
INSERT INTO ControlValvePerformance VALUES ('CV1-40', 'CV1', 40, 6.8);
INSERT INTO ControlValvePerformance VALUES ('CV2-20', 'CV2', 20, 1.4);
INSERT INTO ControlValvePerformance VALUES ('CV2-80', 'CV2', 80, 5.5);

CREATE TABLE FilterManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO FilterManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE Filters ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), InletSize INTEGER, InletType INTEGER, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Filters VALUES ('FL1', '1 in Disc Filter 120 Mesh', 'MFR1', 'F01', 'F', '128,0,128', 4, 3, 'DF-1', 35, 0, 10, '', 'SUP1', '');
CREATE TABLE FilterPerformance ([Key] TEXT(50) PRIMARY KEY, FilterKey TEXT(50), Flow DOUBLE, Loss DOUBLE);
INSERT INTO FilterPerformance VALUES ('FL1-5', 'FL1', 5, 0.5);
INSERT INTO FilterPerformance VALUES ('FL1-20', 'FL1', 20, 3);

CREATE TABLE Meters ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Meters VALUES ('MTR1', '1 in Water Meter', '', 0, 0, 0, '', '', '');
CREATE TABLE MeterPerformance ([Key] TEXT(50) PRIMARY KEY, MeterKey TEXT(50), Flow DOUBLE, Loss DOUBLE);
INSERT INTO MeterPerformance VALUES ('MTR1-10', 'MTR1', 10, 1);
INSERT INTO MeterPerformance VALUES ('MTR1-30', 'MTR1', 30, 6);
INSERT INTO MeterPerformance VALUES ('MTR1-50', 'MTR1', 50, 16);

CREATE TABLE PipeCategories ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100), PipeCategoryId INTEGER);
INSERT INTO PipeCategories VALUES ('PC1', 'PVC Class 200', 1);
INSERT INTO PipeCategories VALUES ('PC2', 'PVC Schedule 40', 2);
CREATE TABLE Pipe ([Key] TEXT(50) PRIMARY KEY, PipeCategoryKey TEXT(50), Description TEXT(255), PipeSizeLabel TEXT(20), CFactor DOUBLE, Color TEXT(20), InsideDiameter DOUBLE, DiameterType INTEGER, InletSize INTEGER, InletType INTEGER, Available YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50));
INSERT INTO Pipe VALUES ('P200-075', 'PC1', '3/4 in Class 200 PVC', '3/4"', 150, '0,0,255', 0.93, 0, 3, 1, TRUE, 'C200-075', 0.25, 0, 0.5, '', 'SUP1');
INSERT INTO Pipe VALUES ('P200-100', 'PC1', '1 in Class 200 PVC', '1"', 150, '0,128,255', 1.189, 0, 4, 1, TRUE, 'C200-100', 0.38, 0, 0.6, '', 'SUP1');
INSERT INTO Pipe VALUES ('P200-150', 'PC1', '1 1/2 in Class 200 PVC', '1 1/2"', 150, '0,128,0', 1.72, 0, 6, 1, TRUE, 'C200-150', 0.72, 0, 0.8, '', 'SUP1');
INSERT INTO Pipe VALUES ('P40-100', 'PC2', '1 in Schedule 40 PVC', '1"', 150, '255,0,0', 1.029, 0, 4, 1, TRUE, 'S40-100', 0.55, 0, 0.6, '', 'SUP1');
INSERT INTO Pipe VALUES ('P40-200', 'PC2', '2 in Schedule 40 PVC', '2"', 150, '255,128,0', 2.047, 0, 7, 1, TRUE, 'S40-200', 1.3, 0, 1, '', 'SUP1');

CREATE TABLE TubingCategories ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO TubingCategories VALUES ('TC1', 'Inline Drip Tubing');
CREATE TABLE Tubing ([Key] TEXT(50) PRIMARY KEY, TubingCategoryKey TEXT(50), Description TEXT(255), CFactor DOUBLE, Color TEXT(20), EmitterSpacing DOUBLE, InsideDiameter DOUBLE, DiameterType INTEGER, InletSize INTEGER, InletType INTEGER, DefaultPerformanceKey TEXT(50), PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50));
INSERT INTO Tubing VALUES ('TB1', 'TC1', '0.6 gph 12 in Spacing', 140, '139,69,19', 12, 0.55, 0, 22, 4, 'TB1-30', 'DT-0612', 0.2, 0, 0.15, '', 'SUP1');
CREATE TABLE TubingPerformance ([Key] TEXT(50) PRIMARY KEY, TubingKey TEXT(50), Pressure DOUBLE, Flow DOUBLE);
INSERT INTO TubingPerformance VALUES ('TB1-15', 'TB1', 15, 0.6);
INSERT INTO TubingPerformance VALUES ('TB1-30', 'TB1', 30, 0.6);

CREATE TABLE ControllerManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO ControllerManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE Controllers ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), Visible YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Controllers VALUES ('CTL1', '12 Station Controller', 'MFR1', 'C01', 'C', '0,0,0', TRUE, 'CT-12', 210, 0, 50, '', 'SUP1', '');
CREATE TABLE IsolationValveManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO IsolationValveManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE IsolationValves ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), Visible YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO IsolationValves VALUES ('ISO1', '1 1/2 in Ball Valve', 'MFR1', 'I01', 'IV', '0,0,0', TRUE, 'BV-150', 32, 0, 12, '', 'SUP1', '');
CREATE TABLE QuickCouplerManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO QuickCouplerManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE QuickCouplers ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), Visible YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO QuickCouplers VALUES ('QC1', '1 in Quick Coupler', 'MFR1', 'Q01', 'QC', '0,0,0', TRUE, 'QC-100', 28, 0, 10, '', 'SUP1', '');
CREATE TABLE AccessoryManufacturers ([Key] TEXT(50) PRIMARY KEY, Name TEXT(100));
INSERT INTO AccessoryManufacturers VALUES ('MFR1', 'Generic');
CREATE TABLE Accessories ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), ManufacturerKey TEXT(50), Symbol TEXT(50), SymbolLabel TEXT(50), Color TEXT(20), Visible YESNO, PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50), TiedAssembly TEXT(50));
INSERT INTO Accessories VALUES ('ACC1', 'Rain Sensor', 'MFR1', 'A01', 'RS', '0,0,0', TRUE, 'RS-1', 40, 0, 15, '', 'SUP1', '');

CREATE TABLE Wire ([Key] TEXT(50) PRIMARY KEY, Description TEXT(255), WireLabel TEXT(20), Resistance DOUBLE, Color TEXT(20), PartNumber TEXT(50), ListPrice DOUBLE, DiscountRate DOUBLE, LaborRate DOUBLE, EquipmentCode TEXT(50), SupplierCode TEXT(50));
INSERT INTO Wire VALUES ('W14', '14 AWG Direct Burial', '14', 2.525, '255,0,0', 'UF-14', 0.12, 0, 0.1, '', 'SUP1');
