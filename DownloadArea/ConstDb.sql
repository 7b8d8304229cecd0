-- Const database (INavOptions ConstDbPath, Const.db in ConstPath): country codes, and the utility
-- model kinds and terms. Where the file is missing, it is made from this script, as an installer
-- would. CountryCode feeds the "set to top" list (the server option SetToTopList names a CcId
-- and its rank); a code may appear only once. UtilityKd and UtilityDuration serve the option
-- IsLsPatDead20 (a utility model ends after Duration years).
CREATE TABLE CountryCode (CcId INTEGER, CC TEXT COLLATE NOCASE, Text TEXT);
CREATE UNIQUE INDEX ux_CountryCode_CC ON CountryCode(CC);
INSERT INTO CountryCode (CcId, CC, Text) VALUES
(1, 'AT', 'Austria'), (2, 'AU', 'Australia'), (3, 'BE', 'Belgium'), (4, 'BR', 'Brazil'),
(5, 'CA', 'Canada'), (6, 'CH', 'Switzerland'), (7, 'CN', 'China'), (8, 'CZ', 'Czechia'),
(9, 'DE', 'Germany'), (10, 'DK', 'Denmark'), (11, 'EP', 'European Patent Office'),
(12, 'ES', 'Spain'), (13, 'FI', 'Finland'), (14, 'FR', 'France'), (15, 'GB', 'United Kingdom'),
(16, 'IN', 'India'), (17, 'IT', 'Italy'), (18, 'JP', 'Japan'), (19, 'KR', 'Republic of Korea'),
(20, 'MX', 'Mexico'), (21, 'NL', 'Netherlands'), (22, 'NO', 'Norway'), (23, 'PL', 'Poland'),
(24, 'RU', 'Russian Federation'), (25, 'SE', 'Sweden'), (26, 'TW', 'Taiwan'),
(27, 'US', 'United States of America'), (28, 'WO', 'World Intellectual Property Organization');
CREATE TABLE UtilityDuration (CC TEXT, Duration INTEGER);
INSERT INTO UtilityDuration (CC, Duration) VALUES
('AT', 10), ('CN', 10), ('CZ', 10), ('DE', 10), ('DK', 10), ('ES', 10), ('FI', 10), ('IT', 10),
('JP', 10), ('KR', 10), ('PL', 10), ('RU', 10), ('TW', 10);
CREATE TABLE UtilityKd (CC TEXT, Kd TEXT);
INSERT INTO UtilityKd (CC, Kd) VALUES
('AT', 'U1'), ('CN', 'U'), ('CZ', 'U1'), ('DE', 'U1'), ('DK', 'U1'), ('DK', 'U3'), ('ES', 'U'),
('FI', 'U'), ('IT', 'U1'), ('JP', 'U'), ('KR', 'U'), ('PL', 'U1'), ('RU', 'U1'), ('TW', 'U');
