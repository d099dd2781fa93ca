-- The database, its user and the three tables that VerwerkLatLon and exitApplication load with
-- LOAD DATA LOCAL INFILE. The columns follow the order of the fields in each file; every value
-- is text ("---" stands for none). An aircraft's row is keyed by its hex code and the date and
-- time of its first message, so each minute's REPLACE overwrites the row of the minute before.
CREATE DATABASE IF NOT EXISTS modeslogger;
CREATE USER IF NOT EXISTS 'modeslogger'@'localhost' IDENTIFIED BY 'modeslogger';
GRANT ALL PRIVILEGES ON modeslogger.* TO 'modeslogger'@'localhost';
USE modeslogger;

-- LatLon.txt: Hex|Location|DateS|TimeS|Lat|Lng|Head|Callsign|Alt|Squawk
CREATE TABLE IF NOT EXISTS LATLON (
    Hex VARCHAR(32) NOT NULL,
    Location VARCHAR(255),
    DateS VARCHAR(32) NOT NULL,
    TimeS VARCHAR(32) NOT NULL,
    Lat VARCHAR(255),
    Lng VARCHAR(255),
    Head VARCHAR(255),
    Callsign VARCHAR(255),
    Alt VARCHAR(255),
    Squawk VARCHAR(255),
    PRIMARY KEY (Hex, DateS, TimeS)
);

-- LiveID.txt: Hex|DateS|TimeS|Callsign|Location| (the line ends in an empty field)
CREATE TABLE IF NOT EXISTS liveid (
    Hex VARCHAR(32) NOT NULL,
    DateS VARCHAR(32) NOT NULL,
    TimeS VARCHAR(32) NOT NULL,
    Callsign VARCHAR(255),
    Location VARCHAR(255),
    Spare VARCHAR(255),
    PRIMARY KEY (Hex, DateS, TimeS)
);

-- MSG6.txt: Hex|Location|DateS|TimeS|---|Squawk|Alt
CREATE TABLE IF NOT EXISTS status (
    Hex VARCHAR(32) NOT NULL,
    Location VARCHAR(255),
    DateS VARCHAR(32) NOT NULL,
    TimeS VARCHAR(32) NOT NULL,
    Spare VARCHAR(255),
    Squawk VARCHAR(255),
    Alt VARCHAR(255),
    PRIMARY KEY (Hex, DateS, TimeS)
);
