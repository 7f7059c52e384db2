CREATE TABLE EtoAreas (Id AUTOINCREMENT PRIMARY KEY, Name TEXT(255));
CREATE TABLE EtoLocations (Id AUTOINCREMENT PRIMARY KEY, Area TEXT(255), Location TEXT(255),
    Rate0 DOUBLE, Rate1 DOUBLE, Rate2 DOUBLE, Rate3 DOUBLE, Rate4 DOUBLE, Rate5 DOUBLE,
    Rate6 DOUBLE, Rate7 DOUBLE, Rate8 DOUBLE, Rate9 DOUBLE, Rate10 DOUBLE, Rate11 DOUBLE);
CREATE TABLE ControllerManufacturers ([Key] TEXT(255), Name TEXT(255));
CREATE TABLE Controllers ([Key] TEXT(255), ManufacturerKey TEXT(255), Description TEXT(255),
    NumberOfStations INTEGER, WaterBudget YESNO, MinimumBudget INTEGER, MaximumBudget INTEGER, BudgetIncrement INTEGER,
    Odd YESNO, Even YESNO, Every2ndDay YESNO, Every3rdDay YESNO, Every5thDay YESNO, Variable YESNO,
    NumberOfVariableDays INTEGER, CalendarDays1 INTEGER, CalendarDays2 INTEGER, CalendarDays3 INTEGER);
CREATE TABLE ControllerProgramStarts ([Key] TEXT(255), ControllerKey TEXT(255), ProgramId TEXT(255),
    StartTimes INTEGER, Minimum INTEGER, Maximum INTEGER, Increment INTEGER, Looping INTEGER);

INSERT INTO EtoAreas (Name) VALUES ('Sample Region');
INSERT INTO EtoLocations (Area, Location, Rate0, Rate1, Rate2, Rate3, Rate4, Rate5, Rate6, Rate7, Rate8, Rate9, Rate10, Rate11)
    VALUES ('Sample Region', 'Coastal Plain', 1.9, 2.2, 3.4, 4.4, 5.0, 5.5, 5.9, 5.7, 4.5, 3.4, 2.3, 1.8);
INSERT INTO EtoLocations (Area, Location, Rate0, Rate1, Rate2, Rate3, Rate4, Rate5, Rate6, Rate7, Rate8, Rate9, Rate10, Rate11)
    VALUES ('Sample Region', 'Inland Valley', 1.2, 2.0, 3.4, 4.8, 6.4, 7.4, 8.1, 7.1, 5.3, 3.6, 1.8, 1.0);

INSERT INTO ControllerManufacturers ([Key], Name) VALUES ('MFR1', 'Sample Controls');
INSERT INTO Controllers ([Key], ManufacturerKey, Description, NumberOfStations, WaterBudget, MinimumBudget, MaximumBudget,
    BudgetIncrement, Odd, Even, Every2ndDay, Every3rdDay, Every5thDay, Variable, NumberOfVariableDays,
    CalendarDays1, CalendarDays2, CalendarDays3)
    VALUES ('SC-6', 'MFR1', 'SC 6-Station', 6, TRUE, 0, 200, 10, TRUE, TRUE, FALSE, TRUE, FALSE, FALSE, 0, 7, 0, 0);
INSERT INTO Controllers ([Key], ManufacturerKey, Description, NumberOfStations, WaterBudget, MinimumBudget, MaximumBudget,
    BudgetIncrement, Odd, Even, Every2ndDay, Every3rdDay, Every5thDay, Variable, NumberOfVariableDays,
    CalendarDays1, CalendarDays2, CalendarDays3)
    VALUES ('SC-12', 'MFR1', 'SC 12-Station', 12, FALSE, 0, 0, 0, FALSE, FALSE, TRUE, FALSE, TRUE, TRUE, 30, 14, 0, 0);
INSERT INTO ControllerProgramStarts ([Key], ControllerKey, ProgramId, StartTimes, Minimum, Maximum, Increment, Looping)
    VALUES ('SC-6-A', 'SC-6', 'A', 4, 1, 240, 1, 0);
INSERT INTO ControllerProgramStarts ([Key], ControllerKey, ProgramId, StartTimes, Minimum, Maximum, Increment, Looping)
    VALUES ('SC-6-B', 'SC-6', 'B', 4, 1, 240, 1, 0);
INSERT INTO ControllerProgramStarts ([Key], ControllerKey, ProgramId, StartTimes, Minimum, Maximum, Increment, Looping)
    VALUES ('SC-12-A', 'SC-12', 'A', 8, 1, 360, 1, -1);
INSERT INTO ControllerProgramStarts ([Key], ControllerKey, ProgramId, StartTimes, Minimum, Maximum, Increment, Looping)
    VALUES ('SC-12-B', 'SC-12', 'B', 8, 1, 360, 1, -1);
INSERT INTO ControllerProgramStarts ([Key], ControllerKey, ProgramId, StartTimes, Minimum, Maximum, Increment, Looping)
    VALUES ('SC-12-C', 'SC-12', 'C', 8, 1, 360, 1, 0);
