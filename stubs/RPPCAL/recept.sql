-- STAND-IN DATA for the outside receipt program's recept.mdb (made up, not real data).
-- The stock program only reads this database: the adopted-drug list YAKSUB20 and the dispensing
-- history RPPSTMHIST -> RPPSTMBYOIN -> RPPSTMINFO -> RPPSTMPHY. Only the columns the forms read
-- are here, all as text. Create it with:  sqlite3 ~/RPPCAL/recept.mdb < recept.sql
--
-- Codes (knpplus) are 12 characters; the forms use Left(knpplus, 9), which is the 9-character
-- code of the master CSVs (医薬品マスター.csv field 2, 特定器材マスター.csv field 2).
-- Dispensing days (stmday) are era text "Rnn/MM/dd" (Reiwa year = western year - 2018), counted
-- back from the day this script runs, so the history always lies in the last few months.
-- The dispensed quantity of a line is heft (per day) x days.

-- Adopted drugs: code, name, unit, price.
CREATE TABLE YAKSUB20 (
    knpplus TEXT,
    yakname TEXT,
    yakunit TEXT,
    yakcost TEXT
);

-- One row per prescription: code, dispensing day.
CREATE TABLE RPPSTMHIST (
    stmcode TEXT,
    stmday  TEXT
);

-- Prescribing institution part of a prescription.
CREATE TABLE RPPSTMBYOIN (
    r_stmcode     TEXT,
    paycode       TEXT,
    分割指示回数  TEXT
);

-- One row per Rp (group of drugs taken the same way): days (or times for external use).
CREATE TABLE RPPSTMINFO (
    r_paycode TEXT,
    infocode  TEXT,
    days      TEXT
);

-- One row per drug in an Rp: code, name, quantity per day, unit.
CREATE TABLE RPPSTMPHY (
    r_infocode TEXT,
    knpplus    TEXT,
    yakname    TEXT,
    heft       TEXT,
    yakunit    TEXT
);

INSERT INTO YAKSUB20 (knpplus, yakname, yakunit, yakcost) VALUES
    ('620001101001', 'サクラミン錠5mg',     '錠', '10.10'),  -- plain drug, dispensed often
    ('620001202001', 'ミドリノール錠20mg',  '錠', '24.50'),  -- transitional deadline passed; never dispensed
    ('620001303001', 'ソラゾール細粒10%',   'g',  '15.30'),  -- transitional deadline in the future
    ('620001404001', 'ハルカゼ錠50mg',      '錠', '32.60'),  -- old code; the master maps it to 620001505
    ('640001106001', 'アサヒノン注10mL',    '管', '120'),    -- injection
    ('660001107001', 'ユウヒクリーム1%',    'g',  '8.90'),   -- external
    ('710001108001', 'ツキミ針25G',         '本', '17'),     -- special material (material master)
    ('900000109001', '院内調製軟膏A',       'g',  '5.00');   -- in-house preparation, in no master

-- Prescriptions, dated N days before today (local time).
INSERT INTO RPPSTMHIST (stmcode, stmday)
SELECT column1,
       'R' || printf('%02d', strftime('%Y', 'now', 'localtime', '-' || column2 || ' days') - 2018)
           || strftime('/%m/%d', 'now', 'localtime', '-' || column2 || ' days')
FROM (VALUES
    ('ST0001',  3),
    ('ST0002', 12),
    ('ST0003', 25),
    ('ST0004', 40),
    ('ST0005', 55),
    ('ST0006', 70),
    ('ST0007', 95));

INSERT INTO RPPSTMBYOIN (r_stmcode, paycode, 分割指示回数) VALUES
    ('ST0001', 'PY0001', '0'),
    ('ST0002', 'PY0002', '0'),
    ('ST0003', 'PY0003', '0'),
    ('ST0004', 'PY0004', '0'),
    ('ST0005', 'PY0005', '0'),
    ('ST0006', 'PY0006', '0'),
    ('ST0007', 'PY0007', '0');

INSERT INTO RPPSTMINFO (r_paycode, infocode, days) VALUES
    ('PY0001', 'IN0001', '14'),
    ('PY0001', 'IN0002', '7'),
    ('PY0002', 'IN0003', '28'),
    ('PY0003', 'IN0004', '1'),
    ('PY0003', 'IN0005', '1'),
    ('PY0004', 'IN0006', '14'),
    ('PY0004', 'IN0007', '1'),
    ('PY0005', 'IN0008', '30'),
    ('PY0006', 'IN0009', '10'),
    ('PY0006', 'IN0010', '5'),
    ('PY0007', 'IN0011', '1');

INSERT INTO RPPSTMPHY (r_infocode, knpplus, yakname, heft, yakunit) VALUES
    ('IN0001', '620001101001', 'サクラミン錠5mg',    '3',   '錠'),  -- 3 x 14 = 42
    ('IN0002', '620001303001', 'ソラゾール細粒10%',  '1.5', 'g'),   -- 1.5 x 7 = 10.5
    ('IN0003', '620001101001', 'サクラミン錠5mg',    '2',   '錠'),  -- 2 x 28 = 56
    ('IN0003', '620001404001', 'ハルカゼ錠50mg',     '1',   '錠'),  -- 1 x 28 = 28
    ('IN0004', '660001107001', 'ユウヒクリーム1%',   '25',  'g'),   -- 25 x 1
    ('IN0005', '640001106001', 'アサヒノン注10mL',   '2',   '管'),  -- 2 x 1
    ('IN0005', '710001108001', 'ツキミ針25G',        '2',   '本'),  -- 2 x 1
    ('IN0006', '620001101001', 'サクラミン錠5mg',    '3',   '錠'),  -- 3 x 14 = 42
    ('IN0007', '900000109001', '院内調製軟膏A',      '20',  'g'),   -- 20 x 1
    ('IN0008', '620001404001', 'ハルカゼ錠50mg',     '1',   '錠'),  -- 1 x 30 = 30
    ('IN0009', '620001303001', 'ソラゾール細粒10%',  '2',   'g'),   -- 2 x 10 = 20
    ('IN0010', '620001101001', 'サクラミン錠5mg',    '1',   '錠'),  -- 1 x 5 = 5
    ('IN0011', '660001107001', 'ユウヒクリーム1%',   '50',  'g');   -- 50 x 1
