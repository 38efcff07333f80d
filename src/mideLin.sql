-- Schema of mideLin.mdb. The build makes the database beside mideLin.exe from this file when none
-- is there. IDs are integers, dates are date/time (kept as yyyy-MM-dd HH:mm:ss), readings double.
CREATE TABLE USER_MST (
    ID INT PRIMARY KEY,
    NAME TEXT,
    PASSWD TEXT,
    AUTHORITY TEXT,
    ENTRY_DATE DATETIME,
    ENTRY_USER_ID INT,
    UP_DATE DATETIME,
    UP_USER_ID INT,
    DEL_FLG TEXT
);
CREATE TABLE CLIENT_MST (
    ID INT PRIMARY KEY,
    NAME TEXT,
    FURIGANA TEXT,
    BIRTHDAY DATETIME,
    SEX TEXT,
    SICKROOM_NO TEXT,
    ENTRY_DATE DATETIME,
    ENTRY_USER_ID INT,
    UP_DATE DATETIME,
    UP_USER_ID INT,
    DEL_FLG TEXT
);
CREATE TABLE VITAL (
    CLIENT_ID INT,
    CHK_DATE DATETIME,
    KT DOUBLE,
    HR DOUBLE,
    BP_MAX DOUBLE,
    BP_MIN DOUBLE,
    SaO2 DOUBLE,
    RR DOUBLE,
    ENTRY_DATE DATETIME,
    ENTRY_USER_ID INT,
    UP_DATE DATETIME,
    UP_USER_ID INT,
    DEL_FLG TEXT
);
-- The first staff user, admin with the password admin. PASSWD is UtilShared.EncryptString("admin").
INSERT INTO USER_MST (ID, NAME, PASSWD, AUTHORITY, ENTRY_DATE, ENTRY_USER_ID)
VALUES (1, 'admin', 'gGBmzlMg8xQ=', '1', '2026-12-15 00:00:00', 0);
