-- SQLite schema for the TalneVel roster database (replaces the Access/Jet .mdb).
--
-- Declared types are chosen for Mono.Data.Sqlite's type mapping:
--   INTEGER -> Int64, DECIMAL -> Decimal, DOUBLE -> Double, DATETIME -> DateTime,
--   BOOLEAN -> Boolean, TEXT -> String.
-- Dates are stored as text 'yyyy-MM-dd HH:mm:ss'. Time-of-day values are stored on
-- Jet's zero date, e.g. 09:30 is '1899-12-30 09:30:00'; midnight ('1899-12-30 00:00:00')
-- means "no time" / "end of day" throughout the code.

-- ---------------------------------------------------------------------------
-- Workplace (one row, WorkplaceID = 1)
-- ---------------------------------------------------------------------------
CREATE TABLE tblWorkplace (
    WorkplaceID                INTEGER PRIMARY KEY AUTOINCREMENT,
    Name                       TEXT DEFAULT '',
    Address                    TEXT,
    Suburb                     TEXT,
    State                      TEXT,
    Postcode                   TEXT,
    PostalAddress              TEXT,
    PostalSuburb               TEXT,
    PostalState                TEXT,
    PostalPostcode             TEXT,
    Contact                    TEXT,
    Phone                      TEXT,
    Fax                        TEXT,
    Mobile                     TEXT,
    Email                      TEXT,
    Website                    TEXT,
    ABN                        TEXT,
    WeekStartDay               INTEGER NOT NULL DEFAULT 0,
    SuperRate                  DECIMAL NOT NULL DEFAULT 0,
    SuperAgeThreshold          INTEGER NOT NULL DEFAULT 0,
    SuperWeeklyHoursThreshold  DECIMAL NOT NULL DEFAULT 0,
    SuperMonthlyWagesThreshold DECIMAL NOT NULL DEFAULT 0,
    SuperMonthlyWagesWarning   DECIMAL NOT NULL DEFAULT 0,
    WorkCoverPremium           DECIMAL NOT NULL DEFAULT 0,
    PrintingType               INTEGER NOT NULL DEFAULT 0,
    PublicHolidayPenaltyRate   DECIMAL NOT NULL DEFAULT 0,
    RosterCommencementDate     DATETIME,
    WeeklySalesEstimate        DECIMAL NOT NULL DEFAULT 0,
    RetailDefaultsLoaded       BOOLEAN NOT NULL DEFAULT 0,
    BOHDefaultsLoaded          BOOLEAN NOT NULL DEFAULT 0
);

-- 0 = Sunday .. 6 = Saturday (Weekday() - 1)
CREATE TABLE tblWeekStartDay (
    WeekStartDay     INTEGER PRIMARY KEY,
    WeekStartDayName TEXT NOT NULL DEFAULT ''
);

-- ---------------------------------------------------------------------------
-- Roster type -> employment group -> employee category
-- ---------------------------------------------------------------------------
CREATE TABLE tblRosterType (
    RosterTypeID INTEGER PRIMARY KEY AUTOINCREMENT,
    RosterType   TEXT DEFAULT ''
);

CREATE TABLE tblEmploymentGroup (
    EmploymentGroupID INTEGER PRIMARY KEY AUTOINCREMENT,
    EmploymentGroup   TEXT DEFAULT '',
    RosterTypeID      INTEGER
);

CREATE TABLE tblEmployeeCategory (
    EmploymentCategoryID INTEGER PRIMARY KEY AUTOINCREMENT,
    EmploymentCategory   TEXT DEFAULT '',
    UnloadedHourlyRate   DECIMAL NOT NULL DEFAULT 0,
    LoadedHourlyRate     DECIMAL NOT NULL DEFAULT 0,
    EmploymentGroupID    INTEGER,
    "Order"              DOUBLE NOT NULL DEFAULT 0
);

-- ---------------------------------------------------------------------------
-- Break rules, penalty periods, public holidays
-- ---------------------------------------------------------------------------
CREATE TABLE tblShiftHours (
    ShiftHours          DECIMAL NOT NULL PRIMARY KEY,
    BreakHoursThreshold DECIMAL NOT NULL DEFAULT 0,
    BreakSize           DECIMAL NOT NULL DEFAULT 0
);

CREATE TABLE tblPenaltyPeriod (
    PenaltyPeriodID    INTEGER PRIMARY KEY AUTOINCREMENT,
    PenaltyPeriodName  TEXT DEFAULT '',
    PenaltyPeriodStart DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    PenaltyPeriodEnd   DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    PenaltyPeriodRate  DECIMAL NOT NULL DEFAULT 1,
    RosterTypeID       INTEGER,
    DayofWeek          INTEGER,
    PublicHoliday      BOOLEAN NOT NULL DEFAULT 0
);

CREATE TABLE tblPublicHoliday (
    PublicHolidayDate DATETIME NOT NULL PRIMARY KEY,
    PublicHolidayName TEXT DEFAULT ''
);

-- ---------------------------------------------------------------------------
-- Employees
-- ---------------------------------------------------------------------------
CREATE TABLE tblEmployee (
    EmployeeID           INTEGER PRIMARY KEY AUTOINCREMENT,
    Name                 TEXT DEFAULT '',
    DateofBirth          DATETIME NOT NULL,
    Address              TEXT DEFAULT '',
    Suburb               TEXT DEFAULT '',
    State                TEXT DEFAULT '',
    Postcode             TEXT DEFAULT '',
    Phone                TEXT DEFAULT '',
    Fax                  TEXT DEFAULT '',
    Mobile               TEXT DEFAULT '',
    Email                TEXT DEFAULT '',
    EligibleforBreak     BOOLEAN NOT NULL DEFAULT 0,
    EmploymentCategoryID INTEGER,
    AnniversaryDate      DATETIME NOT NULL,
    HourlyRate           DECIMAL NOT NULL DEFAULT 0,
    ShiftHours           DECIMAL,
    UniformAllowance     DECIMAL NOT NULL DEFAULT 0,
    EmploymentStatusID   INTEGER NOT NULL DEFAULT 0,
    SundayAvailable      BOOLEAN NOT NULL DEFAULT 0,
    SundayBeforeAfter    TEXT DEFAULT '',
    SundayTime           DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    MondayAvailable      BOOLEAN NOT NULL DEFAULT 0,
    MondayBeforeAfter    TEXT DEFAULT '',
    MondayTime           DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    TuesdayAvailable     BOOLEAN NOT NULL DEFAULT 0,
    TuesdayBeforeAfter   TEXT DEFAULT '',
    TuesdayTime          DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    WednesdayAvailable   BOOLEAN NOT NULL DEFAULT 0,
    WednesdayBeforeAfter TEXT DEFAULT '',
    WednesdayTime        DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    ThursdayAvailable    BOOLEAN NOT NULL DEFAULT 0,
    ThursdayBeforeAfter  TEXT DEFAULT '',
    ThursdayTime         DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    FridayAvailable      BOOLEAN NOT NULL DEFAULT 0,
    FridayBeforeAfter    TEXT DEFAULT '',
    FridayTime           DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    SaturdayAvailable    BOOLEAN NOT NULL DEFAULT 0,
    SaturdayBeforeAfter  TEXT DEFAULT '',
    SaturdayTime         DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    CurrentEmployee      BOOLEAN NOT NULL DEFAULT 0
);

CREATE TABLE tblEmployeeAnnualLeave (
    AnnualLeaveID  INTEGER PRIMARY KEY AUTOINCREMENT,
    EmployeeID     INTEGER NOT NULL,
    LeaveStartDate DATETIME,
    LeaveEndDate   DATETIME
);

-- ---------------------------------------------------------------------------
-- Weeks and the working roster (one row per employee per day)
-- ---------------------------------------------------------------------------
CREATE TABLE tblWeekNo (
    WeekNo           INTEGER PRIMARY KEY AUTOINCREMENT,
    WeekStartDate    DATETIME NOT NULL,
    AccrualMonth     TEXT DEFAULT '',
    AccrualMonthDesc TEXT DEFAULT ''
);

CREATE TABLE tblRoster (
    EmployeeID           INTEGER NOT NULL,
    WeekNo               INTEGER NOT NULL,
    WeekDaySequence      INTEGER NOT NULL,
    RosterDate           DATETIME NOT NULL,
    StartTime            DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    FinishTime           DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Available            BOOLEAN NOT NULL DEFAULT 0,
    AvailableBeforeAfter TEXT DEFAULT '',
    AvailableTime        DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    HourlyRate           DECIMAL NOT NULL DEFAULT 0
);

-- ---------------------------------------------------------------------------
-- Scratch tables rebuilt by the Roster and Reports forms
-- ---------------------------------------------------------------------------
-- One row per employee per week; the grid edits it through a command builder.
CREATE TABLE tblRosters (
    ID                   INTEGER PRIMARY KEY AUTOINCREMENT,
    WeekNo               INTEGER,
    RosterTypeID         INTEGER,
    EmployeeID           INTEGER,
    EmployeeName         TEXT DEFAULT '',
    Day1StartTime        DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day1FinishTime       DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day2StartTime        DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day2FinishTime       DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day3StartTime        DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day3FinishTime       DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day4StartTime        DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day4FinishTime       DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day5StartTime        DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day5FinishTime       DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day6StartTime        DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day6FinishTime       DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day7StartTime        DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    Day7FinishTime       DATETIME NOT NULL DEFAULT '1899-12-30 00:00:00',
    TotalTime            TEXT DEFAULT '',
    TotalCost            DECIMAL NOT NULL DEFAULT 0,
    WeekStartDate        DATETIME NOT NULL,
    UniformAllowance     DECIMAL NOT NULL DEFAULT 0,
    SuperCost            DECIMAL NOT NULL DEFAULT 0,
    SuperWarningLevel    INTEGER NOT NULL DEFAULT 0,
    HolidayProvisionCost DECIMAL NOT NULL DEFAULT 0
);

-- One row per roster type per week. *TotalTime columns hold minutes.
CREATE TABLE tblRosterTotals (
    WeekNo               INTEGER,
    RosterTypeID         INTEGER,
    Day1TotalTime        INTEGER NOT NULL DEFAULT 0,
    Day1TotalCost        DECIMAL NOT NULL DEFAULT 0,
    Day2TotalTime        INTEGER NOT NULL DEFAULT 0,
    Day2TotalCost        DECIMAL NOT NULL DEFAULT 0,
    Day3TotalTime        INTEGER NOT NULL DEFAULT 0,
    Day3TotalCost        DECIMAL NOT NULL DEFAULT 0,
    Day4TotalTime        INTEGER NOT NULL DEFAULT 0,
    Day4TotalCost        DECIMAL NOT NULL DEFAULT 0,
    Day5TotalTime        INTEGER NOT NULL DEFAULT 0,
    Day5TotalCost        DECIMAL NOT NULL DEFAULT 0,
    Day6TotalTime        INTEGER NOT NULL DEFAULT 0,
    Day6TotalCost        DECIMAL NOT NULL DEFAULT 0,
    Day7TotalTime        INTEGER NOT NULL DEFAULT 0,
    Day7TotalCost        DECIMAL NOT NULL DEFAULT 0,
    TotalTime            INTEGER NOT NULL DEFAULT 0,
    TotalCost            DECIMAL NOT NULL DEFAULT 0,
    SuperCost            DECIMAL NOT NULL DEFAULT 0,
    HolidayProvisionCost DECIMAL NOT NULL DEFAULT 0,
    UniformAllowance     DECIMAL NOT NULL DEFAULT 0
);

-- Minutes worked per employee at each penalty rate (rate 1 = normal time).
CREATE TABLE tblEmployeePenaltyTotals (
    EmployeeID   INTEGER NOT NULL,
    PenaltyRate  DECIMAL NOT NULL DEFAULT 1,
    PenaltyTotal INTEGER NOT NULL DEFAULT 0
);

-- ---------------------------------------------------------------------------
-- Reports list
-- ---------------------------------------------------------------------------
CREATE TABLE tblReports (
    ReportID   INTEGER PRIMARY KEY,
    ReportDesc TEXT NOT NULL,
    ReportName TEXT NOT NULL
);

-- ---------------------------------------------------------------------------
-- Defaults copied by Setup > Initial Setup > Load Defaults
-- ---------------------------------------------------------------------------
CREATE TABLE tblDefaultRosterType (
    RosterTypeID INTEGER PRIMARY KEY,
    RosterType   TEXT NOT NULL
);

CREATE TABLE tblDefaultEmploymentGroup (
    EmploymentGroupID INTEGER PRIMARY KEY,
    EmploymentGroup   TEXT NOT NULL,
    RosterTypeID      INTEGER NOT NULL
);

CREATE TABLE tblDefaultEmployeeCategory (
    EmploymentCategory TEXT NOT NULL,
    UnloadedHourlyRate DECIMAL NOT NULL DEFAULT 0,
    LoadedHourlyRate   DECIMAL NOT NULL DEFAULT 0,
    EmploymentGroupID  INTEGER NOT NULL,
    "Order"            DOUBLE NOT NULL DEFAULT 0
);

-- ---------------------------------------------------------------------------
-- Seed rows
-- ---------------------------------------------------------------------------
-- PrintingType 1 = colour (2 = mono); Setup's save check needs one of the two.
INSERT INTO tblWorkplace (WorkplaceID, Name, PrintingType) VALUES (1, 'My Workplace', 1);

INSERT INTO tblWeekStartDay (WeekStartDay, WeekStartDayName) VALUES (0, 'Sunday');
INSERT INTO tblWeekStartDay (WeekStartDay, WeekStartDayName) VALUES (1, 'Monday');
INSERT INTO tblWeekStartDay (WeekStartDay, WeekStartDayName) VALUES (2, 'Tuesday');
INSERT INTO tblWeekStartDay (WeekStartDay, WeekStartDayName) VALUES (3, 'Wednesday');
INSERT INTO tblWeekStartDay (WeekStartDay, WeekStartDayName) VALUES (4, 'Thursday');
INSERT INTO tblWeekStartDay (WeekStartDay, WeekStartDayName) VALUES (5, 'Friday');
INSERT INTO tblWeekStartDay (WeekStartDay, WeekStartDayName) VALUES (6, 'Saturday');

INSERT INTO tblReports (ReportID, ReportDesc, ReportName) VALUES (1, 'Weekly Cost Analysis', 'rptWeeklyCostAnalysis.rpt');
INSERT INTO tblReports (ReportID, ReportDesc, ReportName) VALUES (2, 'Monthly Cost Analysis', 'rptMonthlyCostAnalysis.rpt');
INSERT INTO tblReports (ReportID, ReportDesc, ReportName) VALUES (3, 'Employee Penalty Cost', 'rptEmployeePenaltyCost.rpt');

-- Load Defaults copies RosterTypeID 1 for "Retail" and 2 for "Back of House".
INSERT INTO tblDefaultRosterType (RosterTypeID, RosterType) VALUES (1, 'Retail');
INSERT INTO tblDefaultRosterType (RosterTypeID, RosterType) VALUES (2, 'Back of House');

INSERT INTO tblDefaultEmploymentGroup (EmploymentGroupID, EmploymentGroup, RosterTypeID) VALUES (1, 'Sales Floor', 1);
INSERT INTO tblDefaultEmploymentGroup (EmploymentGroupID, EmploymentGroup, RosterTypeID) VALUES (2, 'Kitchen', 2);

INSERT INTO tblDefaultEmployeeCategory (EmploymentCategory, UnloadedHourlyRate, LoadedHourlyRate, EmploymentGroupID, "Order") VALUES ('Sales Assistant', 22.50, 28.13, 1, 1);
INSERT INTO tblDefaultEmployeeCategory (EmploymentCategory, UnloadedHourlyRate, LoadedHourlyRate, EmploymentGroupID, "Order") VALUES ('Senior Sales Assistant', 24.00, 30.00, 1, 2);
INSERT INTO tblDefaultEmployeeCategory (EmploymentCategory, UnloadedHourlyRate, LoadedHourlyRate, EmploymentGroupID, "Order") VALUES ('Kitchen Hand', 22.00, 27.50, 2, 1);
INSERT INTO tblDefaultEmployeeCategory (EmploymentCategory, UnloadedHourlyRate, LoadedHourlyRate, EmploymentGroupID, "Order") VALUES ('Cook', 25.50, 31.88, 2, 2);
