-- The site database wgrdata: the tables and columns that the service's SQL names, and the views
-- it reads. Timestamps are local time.
CREATE TABLE SiteSettings (
    SiteName NVARCHAR(50) NOT NULL,
    ComPort NVARCHAR(10) NOT NULL,
    MaxNodes NVARCHAR(10) NOT NULL,
    SMTPServer NVARCHAR(100) NULL,
    SMTPUserID NVARCHAR(50) NULL,
    SMTPUserPwd NVARCHAR(50) NULL,
    SMTPDomain NVARCHAR(50) NULL,
    SMTPPort INT NULL
);
CREATE TABLE SMSRecipients (
    Phonenum NVARCHAR(30) NULL,
    Email NVARCHAR(100) NULL
);
CREATE TABLE NodeSettings (
    NodeID INT NOT NULL PRIMARY KEY,
    Description NVARCHAR(50) NOT NULL,
    MinValue FLOAT NOT NULL,
    MaxValue FLOAT NOT NULL,
    Units NVARCHAR(10) NOT NULL,
    UCL FLOAT NOT NULL,
    LCL FLOAT NOT NULL,
    SMSAlarm BIT NOT NULL,
    LCL_Tripped BIT NOT NULL DEFAULT 0,
    UCL_Tripped BIT NOT NULL DEFAULT 0,
    Excursion_limit INT NULL,
    DeviceID BIGINT NULL,
    NodeDetail NVARCHAR(50) NULL,
    DeviceType NVARCHAR(20) NULL,
    BATT_Tripped BIT NULL DEFAULT 0,
    DeviceDetail NVARCHAR(50) NULL
);
CREATE TABLE Readings (
    [index] INT IDENTITY(1,1) PRIMARY KEY,
    NodeID INT NOT NULL,
    Reading FLOAT NOT NULL,
    [Timestamp] DATETIME NOT NULL
);
-- One row a WTR device reading, under the device's first node ID.
CREATE TABLE WTRReadings (
    [index] INT IDENTITY(1,1) PRIMARY KEY,
    NodeID INT NOT NULL,
    Reading1 FLOAT NULL,
    Reading2 FLOAT NULL,
    Reading3 FLOAT NULL,
    Reading4 FLOAT NULL,
    Reading5 FLOAT NULL,
    [Timestamp] DATETIME NOT NULL
);
CREATE TABLE WGRWIFINode_status_and_health (
    [index] INT IDENTITY(1,1) PRIMARY KEY,
    NodeID INT NOT NULL,
    BatteryStatus INT NOT NULL,
    [Timestamp] DATETIME NOT NULL
);
GO
CREATE VIEW Readings_EngValue AS
SELECT [index], NodeID, Reading, [Timestamp] FROM Readings;
GO
-- Freezer devices: low stage current (Reading1), high stage current (Reading2), door switch
-- (Reading4, OPEN or CLOSED) and temperature (Reading5).
CREATE VIEW WTRReadings_EngValue AS
SELECT w.[index], w.NodeID, w.Reading1, w.Reading2, w.Reading3,
       CASE WHEN w.Reading4 <> 0 THEN 'OPEN' ELSE 'CLOSED' END AS Reading4, w.Reading5, w.[Timestamp]
FROM WTRReadings w JOIN NodeSettings n ON n.NodeID = w.NodeID
WHERE n.DeviceType IS NULL OR n.DeviceType NOT IN ('WTR2', 'WTRUPS');
GO
-- Inlet (Reading3), outlet (Reading4) and delta (Reading5) temperatures.
CREATE VIEW WTR2Readings_EngValue AS
SELECT w.[index], w.NodeID, w.Reading3, w.Reading4, w.Reading5, w.[Timestamp]
FROM WTRReadings w JOIN NodeSettings n ON n.NodeID = w.NodeID
WHERE n.DeviceType = 'WTR2';
GO
-- AC voltage (Reading1), UPS temperature (Reading2) and resistance (Reading3).
CREATE VIEW WTRUPSReadings_EngValue AS
SELECT w.[index], w.NodeID, w.Reading1, w.Reading2, w.Reading3, w.[Timestamp]
FROM WTRReadings w JOIN NodeSettings n ON n.NodeID = w.NodeID
WHERE n.DeviceType = 'WTRUPS';
GO
-- The latest reading of each node against its limits: text when beyond, '' when not.
CREATE VIEW LastReadings AS
SELECT r.NodeID, r.Reading, r.[Timestamp],
       CASE WHEN r.Reading >= n.UCL THEN 'HIGH' ELSE '' END AS [Above UCL],
       CASE WHEN r.Reading <= n.LCL THEN 'LOW' ELSE '' END AS [Below LCL]
FROM Readings r JOIN NodeSettings n ON n.NodeID = r.NodeID
WHERE r.[Timestamp] = (SELECT MAX(l.[Timestamp]) FROM Readings l WHERE l.NodeID = r.NodeID);
GO
-- Freezer: temperature (Reading5) against node ID + 2, door switch (Reading4) against node ID + 3.
CREATE VIEW WTRLastReadings AS
SELECT w.NodeID, w.[Timestamp],
       CASE WHEN w.Reading4 >= n4.UCL THEN 'HIGH' ELSE '' END AS Above_UCL4,
       CASE WHEN w.Reading4 <= n4.LCL THEN 'LOW' ELSE '' END AS Below_LCL4,
       CASE WHEN w.Reading5 >= n5.UCL THEN 'HIGH' ELSE '' END AS Above_UCL5,
       CASE WHEN w.Reading5 <= n5.LCL THEN 'LOW' ELSE '' END AS Below_LCL5
FROM WTRReadings w
JOIN NodeSettings n4 ON n4.NodeID = w.NodeID + 3
JOIN NodeSettings n5 ON n5.NodeID = w.NodeID + 2
WHERE w.[Timestamp] = (SELECT MAX(l.[Timestamp]) FROM WTRReadings l WHERE l.NodeID = w.NodeID);
GO
-- WTR2: Reading3, Reading4 and Reading5 against node IDs + 0, + 1 and + 2.
CREATE VIEW WTR2LastReadings AS
SELECT w.NodeID, w.[Timestamp],
       CASE WHEN w.Reading3 >= n3.UCL THEN 'HIGH' ELSE '' END AS Above_UCL3,
       CASE WHEN w.Reading3 <= n3.LCL THEN 'LOW' ELSE '' END AS Below_LCL3,
       CASE WHEN w.Reading4 >= n4.UCL THEN 'HIGH' ELSE '' END AS Above_UCL4,
       CASE WHEN w.Reading4 <= n4.LCL THEN 'LOW' ELSE '' END AS Below_LCL4,
       CASE WHEN w.Reading5 >= n5.UCL THEN 'HIGH' ELSE '' END AS Above_UCL5,
       CASE WHEN w.Reading5 <= n5.LCL THEN 'LOW' ELSE '' END AS Below_LCL5
FROM WTRReadings w
JOIN NodeSettings n3 ON n3.NodeID = w.NodeID
JOIN NodeSettings n4 ON n4.NodeID = w.NodeID + 1
JOIN NodeSettings n5 ON n5.NodeID = w.NodeID + 2
WHERE n3.DeviceType = 'WTR2'
  AND w.[Timestamp] = (SELECT MAX(l.[Timestamp]) FROM WTRReadings l WHERE l.NodeID = w.NodeID);
GO
-- WTRUPS: Reading1, Reading2 and Reading3 against node IDs + 0, + 1 and + 2.
CREATE VIEW WTRUPSLastReadings AS
SELECT w.NodeID, w.[Timestamp],
       CASE WHEN w.Reading1 >= n1.UCL THEN 'HIGH' ELSE '' END AS Above_UCL1,
       CASE WHEN w.Reading1 <= n1.LCL THEN 'LOW' ELSE '' END AS Below_LCL1,
       CASE WHEN w.Reading2 >= n2.UCL THEN 'HIGH' ELSE '' END AS Above_UCL2,
       CASE WHEN w.Reading2 <= n2.LCL THEN 'LOW' ELSE '' END AS Below_LCL2,
       CASE WHEN w.Reading3 >= n3.UCL THEN 'HIGH' ELSE '' END AS Above_UCL3,
       CASE WHEN w.Reading3 <= n3.LCL THEN 'LOW' ELSE '' END AS Below_LCL3
FROM WTRReadings w
JOIN NodeSettings n1 ON n1.NodeID = w.NodeID
JOIN NodeSettings n2 ON n2.NodeID = w.NodeID + 1
JOIN NodeSettings n3 ON n3.NodeID = w.NodeID + 2
WHERE n1.DeviceType = 'WTRUPS'
  AND w.[Timestamp] = (SELECT MAX(l.[Timestamp]) FROM WTRReadings l WHERE l.NodeID = w.NodeID);
GO
