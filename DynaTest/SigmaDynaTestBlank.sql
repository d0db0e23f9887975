-- The blank DynaTest database (SigmaDynaTestBlank.mdb), as SQL for SQLite: the build runs it through
-- sqlite3 into the .mdb file that the OleDb stand-in (stubs/OleDb) opens. Schema version 2.4, the
-- one clsVersionCheck pairs with application 2.6.
-- Types follow the Jet ones: AutoNumber = INTEGER PRIMARY KEY AUTOINCREMENT, Long = INT,
-- Byte = TINYINT, Double = DOUBLE, Date/Time = DATETIME, Text(n) = VARCHAR(n), Memo = LONGTEXT.
-- Text compares without regard to case, as in Jet.

CREATE TABLE sVersion (
    Major INT,
    Minor INT
);
INSERT INTO sVersion (Major, Minor) VALUES (2, 4);

CREATE TABLE aCustomer (
    CustomerID INTEGER PRIMARY KEY AUTOINCREMENT,
    CustomerName VARCHAR(50) COLLATE NOCASE,
    ContactName VARCHAR(50) COLLATE NOCASE,
    Address VARCHAR(255) COLLATE NOCASE,
    PostCode VARCHAR(8) COLLATE NOCASE,
    ContactTelNo VARCHAR(20) COLLATE NOCASE,
    ContactMobNo VARCHAR(20) COLLATE NOCASE,
    ContactFaxNo VARCHAR(20) COLLATE NOCASE,
    ContactEmail VARCHAR(80) COLLATE NOCASE,
    LastUpdated DATETIME
);

CREATE TABLE aTractor (
    TractorID INTEGER PRIMARY KEY AUTOINCREMENT,
    Make VARCHAR(40) COLLATE NOCASE,
    Model VARCHAR(40) COLLATE NOCASE,
    EngineRatedSpeed INT,
    PTORatedSpeed INT,
    EngineType VARCHAR(20) COLLATE NOCASE,
    EngineCylinders INT,
    CubicCapacity INT,
    EnginePTOLossPP10k INT,
    Notes VARCHAR(255) COLLATE NOCASE,
    LastUpdated DATETIME
);

CREATE TABLE aCustomerTractor (
    CustTractorID INTEGER PRIMARY KEY AUTOINCREMENT,
    TractorID INT,
    CustomerID INT,
    Registration VARCHAR(20) COLLATE NOCASE,
    SerialNo VARCHAR(80) COLLATE NOCASE,
    TractorYear INT,
    LastUpdated DATETIME
);

CREATE TABLE xManufacturer (
    MakeID INTEGER PRIMARY KEY AUTOINCREMENT,
    Make VARCHAR(40) COLLATE NOCASE,
    EngineManufacturer TINYINT
);
CREATE UNIQUE INDEX Index_Unq_Manufacturer ON xManufacturer (Make ASC, EngineManufacturer ASC);

CREATE TABLE aTester (
    Details VARCHAR(255) COLLATE NOCASE,
    TestedBy VARCHAR(50) COLLATE NOCASE,
    LastUpdated DATETIME
);

CREATE TABLE aTest (
    TestID INTEGER PRIMARY KEY AUTOINCREMENT,
    TestedBy VARCHAR(50) COLLATE NOCASE,
    Comments VARCHAR(255) COLLATE NOCASE,
    Temperature DOUBLE,
    Altitude INT,
    BarometricPressure INT,
    RelativeHumidity DOUBLE,
    HighIdlekW DOUBLE,
    HighIdleRPM DOUBLE,
    PTOSpeedkW DOUBLE,
    PTOSpeedRPM DOUBLE,
    RatedPowerkW DOUBLE,
    RatedPowerRPM DOUBLE,
    RatedTorqueNm DOUBLE,
    RatedTorqueRPM DOUBLE,
    MaxPowerkW DOUBLE,
    MaxPowerRPM DOUBLE,
    MaxTorqueNm DOUBLE,
    MaxTorqueRPM DOUBLE,
    TorqueReserve DOUBLE,
    DynoSerialNo VARCHAR(20) COLLATE NOCASE,
    DynoSoftwareVer VARCHAR(20) COLLATE NOCASE,
    DynoHoursRun INT,
    TractorHoursRun INT,
    WinSoftwareVer VARCHAR(10) COLLATE NOCASE,
    StartDate DATETIME,
    Duration INT,
    TestMode VARCHAR(10) COLLATE NOCASE,
    TestInfo VARCHAR(18) COLLATE NOCASE,
    PTOSpeed INT,
    GearBoxMode VARCHAR(6) COLLATE NOCASE,
    CustomerID INT,
    CustomerName VARCHAR(50) COLLATE NOCASE,
    ContactName VARCHAR(50) COLLATE NOCASE,
    Address VARCHAR(255) COLLATE NOCASE,
    PostCode VARCHAR(8) COLLATE NOCASE,
    ContactTelNo VARCHAR(20) COLLATE NOCASE,
    ContactMobNo VARCHAR(20) COLLATE NOCASE,
    ContactFaxNo VARCHAR(20) COLLATE NOCASE,
    ContactEmail VARCHAR(80) COLLATE NOCASE,
    CustTractorID INT,
    Registration VARCHAR(20) COLLATE NOCASE,
    SerialNo VARCHAR(80) COLLATE NOCASE,
    TractorYear INT,
    TractorID INT,
    Make VARCHAR(40) COLLATE NOCASE,
    Model VARCHAR(40) COLLATE NOCASE,
    EngineRatedSpeed INT,
    PTORatedSpeed INT,
    EngineType VARCHAR(20) COLLATE NOCASE,
    EngineCylinders INT,
    CubicCapacity INT,
    EnginePTOLossPP10k INT,
    Notes VARCHAR(255) COLLATE NOCASE,
    LastUpdated DATETIME,
    FuelType VARCHAR(50) COLLATE NOCASE,
    FuelTemperature DOUBLE,
    FuelFlow DOUBLE,
    FuelDensity DOUBLE,
    ProgramXML LONGTEXT
);

CREATE TABLE aTestData (
    TestID INT,
    TickCount INT,
    Speed INT,
    Power INT,
    FieldExcitation INT
);

-- Holds the points of the test being recorded until it is saved into aTestData.
CREATE TABLE tTestData (
    TickCount INT,
    Speed INT,
    Power INT,
    FieldExcitation INT
);
