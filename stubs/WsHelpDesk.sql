-- Stand-in for the WsHelpDesk web service's store: the schema and sample LC applications,
-- run by stubs/RequestClient.vb when its database is new.
CREATE TABLE LCApplication (
    LCApplicationId INTEGER PRIMARY KEY,
    AccountId INTEGER NOT NULL,
    OrgElementId INTEGER NOT NULL,
    LCReferenceNo TEXT,
    Name TEXT,
    BeneficiaryName TEXT,
    CurrencyCode TEXT,
    Amount DECIMAL,
    LCDate DATETIME,
    LCExpiryDate DATETIME,
    LCStatus INTEGER NOT NULL,
    IsImport BOOLEAN NOT NULL
);

CREATE TABLE LCAmendment (
    LCAmendmentId INTEGER PRIMARY KEY AUTOINCREMENT,
    LCApplicationId INTEGER NOT NULL REFERENCES LCApplication (LCApplicationId),
    NewLCExpiryDate DATETIME,
    LCAmendmentDate DATETIME,
    IncreaseLCAmount DECIMAL,
    DecreaseLCAmount DECIMAL,
    NewLCAmount DECIMAL,
    NewAdditionalAmount DECIMAL,
    ShipmentFrom TEXT,
    ShipmentTo TEXT,
    LastShipmentDate DATETIME,
    NewShipmentPeriod INTEGER,
    NewPlaceOfLoading TEXT,
    NewPlaceOfDischarge TEXT,
    Description TEXT,
    PrincipleAccountNo TEXT,
    FeeAccountNo TEXT,
    GoodsDescription TEXT,
    IsPartShipments BOOLEAN,
    IsTransshipment BOOLEAN,
    UserId INTEGER,
    OrgElementId INTEGER
);

-- Account 1001 (org element 1) is the one sign-in selects; its import applications with LCStatus 1 are the ongoing ones.
INSERT INTO LCApplication VALUES (1, 1001, 1, 'LC/IMP/2026/001', 'Harbour Textiles Ltd', 'Shenzhen Looms Co', 'USD', 25000.00, '2026-11-02', '2027-05-31', 1, 1);
INSERT INTO LCApplication VALUES (2, 1001, 1, 'LC/IMP/2026/002', 'Harbour Textiles Ltd', 'Osaka Dye Works', 'JPY', 1800000.00, '2026-11-20', '2027-03-15', 1, 1);
INSERT INTO LCApplication VALUES (3, 1001, 1, 'LC/IMP/2026/003', 'Harbour Textiles Ltd', 'Hamburg Spindles GmbH', 'EUR', 40250.50, '2026-12-01', '2027-08-30', 1, 1);
INSERT INTO LCApplication VALUES (4, 1001, 1, 'LC/EXP/2026/004', 'Harbour Textiles Ltd', 'Lagos Garments Plc', 'USD', 9000.00, '2026-10-10', '2027-01-31', 1, 0);
INSERT INTO LCApplication VALUES (5, 1001, 1, 'LC/IMP/2026/005', 'Harbour Textiles Ltd', 'Cairo Cotton SAE', 'USD', 12000.00, '2026-09-01', '2026-12-31', 2, 1);
INSERT INTO LCApplication VALUES (6, 2002, 1, 'LC/IMP/2026/006', 'Northgate Foods Ltd', 'Valencia Citrus SA', 'EUR', 15500.00, '2026-11-15', '2027-04-30', 1, 1);
