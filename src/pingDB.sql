-- The table PingTable of the program's database: one row for each network switch.
-- Result stays false and LastTested NULL until the switch is first tested.
CREATE TABLE PingTable (
    ID INTEGER PRIMARY KEY,
    IP TEXT,
    Result BOOLEAN NOT NULL DEFAULT 0,
    LastTested DATETIME
);
