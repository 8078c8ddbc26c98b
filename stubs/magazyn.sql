-- Stand-in for a shop's warehouse program database: its user, database and products table, with
-- the warehouse program's own column names, and sample rows. Load as the PostgreSQL superuser:
--   su postgres -c "psql -v ON_ERROR_STOP=1 -f stubs/magazyn.sql"
DROP DATABASE IF EXISTS magazyn;
DROP ROLE IF EXISTS magazynier;
CREATE ROLE magazynier LOGIN PASSWORD 'Tajne.Haslo1';
CREATE DATABASE magazyn OWNER magazynier ENCODING 'UTF8' TEMPLATE template0;
\connect magazyn
SET ROLE magazynier;

CREATE TABLE kartoteka (
    id serial PRIMARY KEY,
    ean varchar(20),
    nazwa_towaru varchar(120) NOT NULL,
    symbol varchar(20) NOT NULL,
    cena_brutto numeric(10, 2) NOT NULL,
    cena_zakupu numeric(10, 2),
    ilosc numeric(12, 3),
    vat varchar(4),
    jm varchar(10),
    przelicznik numeric(10, 3),
    jm_przeliczeniowa varchar(8),
    zmieniono timestamp,
    producent varchar(40)
);

INSERT INTO kartoteka (ean, nazwa_towaru, symbol, cena_brutto, cena_zakupu, ilosc, vat, jm, przelicznik, jm_przeliczeniowa, zmieniono, producent) VALUES
    ('5901234123457', 'Mleko łaciate 3,2% 1l', 'ML-001', 3.49, 2.80, 120, '5', 'szt', 1, 'l', '2026-12-01 10:00:00', 'Spółdzielnia Mleczarska'),
    ('5900000000017', 'Żółty ser gouda', 'SR-002', 29.99, NULL, NULL, NULL, 'kg', NULL, NULL, NULL, NULL),
    ('5907777000015', 'Chleb żytni na zakwasie', 'PI-003', 7.50, 5.10, 14.5, '5', 'szt', NULL, NULL, '2026-11-30 08:15:00', 'Piekarnia Źródło'),
    (NULL, 'Towar bez kodu kreskowego', 'BK-004', 1.00, 0.50, 3, '23', 'szt', NULL, NULL, NULL, NULL),
    ('59012341234570001', 'Towar ze zbyt długim kodem', 'ZD-005', 2.00, 1.00, 1, '23', 'szt', NULL, NULL, NULL, NULL);
