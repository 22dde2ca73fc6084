-- stock.mdb: the program's own database, in its plainest form (here an .mdb is a SQLite file).
-- Create it with:  sqlite3 ~/weltera_stock/stock.mdb < src/stock.sql
--
-- Every column is text, as the forms read and write every value as a string. The forms insert
-- by position (INSERT INTO t VALUES (?,...)) and read SELECT * results by column index, so the
-- column ORDER below is part of the program, not only the names.
-- b_class and all_go_out are not here: Form6 creates them on its first start.
-- Columns named z1..z4 (zaiko) and y1 (yakhot) are never named by the forms; they are written
-- as "" and only addressed by position.

-- Stock: 0 code, 1 name, 2 amount, 3 unit, 4 date the amount holds from (era text "R06/12/01"),
-- 5 price, 6 unit purchase price, 7 transitional deadline (era text), 8 dosage form code,
-- 9..12 unnamed (column 9 is overwritten in the grids with the master's field 13).
CREATE TABLE zaiko (
    knpplus TEXT,
    yakname TEXT,
    amount  TEXT,
    yakunit TEXT,
    z_day   TEXT,
    yakcost TEXT,
    s_cost  TEXT,
    "limit" TEXT,
    zaikei  TEXT,
    z1      TEXT,
    z2      TEXT,
    z3      TEXT,
    z4      TEXT
);

-- Newly adopted drugs waiting for their first receipt: the first nine columns of zaiko.
CREATE TABLE sinki (
    knpplus TEXT,
    yakname TEXT,
    amount  TEXT,
    yakunit TEXT,
    z_day   TEXT,
    yakcost TEXT,
    s_cost  TEXT,
    "limit" TEXT,
    zaikei  TEXT
);

-- Stock-taking draft per drug: book amount, counted amount, day after the count date.
CREATE TABLE tana (
    knpplus     TEXT,
    yakname     TEXT,
    b_amount    TEXT,
    a_amount    TEXT,
    kakutei_day TEXT
);

-- Receipts (goods in): code, name, quantity, date received (era text), unit.
CREATE TABLE go_out (
    knpplus TEXT,
    yakname TEXT,
    amount  TEXT,
    in_day  TEXT,
    yakunit TEXT
);

-- Draft opening stock saved by the first-start count screens: zaiko's first nine columns plus
-- the confirmation date.
CREATE TABLE s_zaiko (
    knpplus TEXT,
    yakname TEXT,
    amount  TEXT,
    yakunit TEXT,
    z_day   TEXT,
    yakcost TEXT,
    s_cost  TEXT,
    "limit" TEXT,
    zaikei  TEXT,
    kakutei TEXT
);

-- JAN code to drug: JAN, code, name, pack quantity, unit, purchase price, price, unnamed.
CREATE TABLE yakhot (
    jan_code TEXT,
    knpplus  TEXT,
    yakname  TEXT,
    souryou  TEXT,
    yakunit  TEXT,
    d_price  TEXT,
    yakcost  TEXT,
    y1       TEXT
);

-- Wholesalers (問屋登録, Form9): id ("1", "2", ... in order of registration) and name.
CREATE TABLE tonya (
    id     TEXT,
    t_name TEXT
);

-- One row, number '1'. shoki: '0' first start (opening stock screen), '1' normal, '2' opening
-- stock saved as a draft (Form28 reopens). kousin_day: era date the stock amounts hold from, '' until the opening stock is
-- registered (Form6 treats '' as "not yet"; a NULL would not read as a String). tana_day: '1'
-- while a stock-count draft is saved.
CREATE TABLE kousin (
    number     TEXT,
    shoki      TEXT,
    kousin_day TEXT,
    tana_day   TEXT
);

INSERT INTO kousin (number, shoki, kousin_day, tana_day) VALUES ('1', '0', '', '0');
