-- Stand-in for the SIGRID database (another program's database, read through the linked
-- server as [server].[SIGRID].dbo.<table>): the tables and columns that the program reads, with
-- a few made-up rows. Dates (fec) are yyyyMMdd text; fecbaj is 0 while a contact is active.
-- con: contacts of every kind (tip 43 employee, 33 resource, 4 customer, 5 supplier, 11 invoice,
-- 17 account, 25 payment, 35 timesheet, 42 work); emp: employee details (nomnom the surname,
-- nomape1 and nomape2 the given names); res/hmores: hours worked per resource and day. auxemp holds
-- two companies (cab.dirfis_cif gives each one's CIF); con.emp is the company of a contact.
CREATE TABLE usu (cod varchar(20) PRIMARY KEY, res varchar(100));
CREATE TABLE auxemp (ide int PRIMARY KEY, res varchar(100));
CREATE TABLE cab (cod varchar(30), dat varchar(100), emp int);
CREATE TABLE con (ide int PRIMARY KEY, cod varchar(30), res varchar(200), tip int, fec varchar(8), fecbaj int, emp int);
CREATE TABLE emp (ide int PRIMARY KEY, dni varchar(20), nomnom varchar(100), nomape1 varchar(100), nomape2 varchar(100),
    dir varchar(200), reside int, cuaretide int);
CREATE TABLE res (ide int PRIMARY KEY);
CREATE TABLE auxmed (ide int PRIMARY KEY, cod varchar(10));
CREATE TABLE auxhor (ide int PRIMARY KEY, medide int);
CREATE TABLE hmores (ide int PRIMARY KEY, reside int, horide int, hmoide int, fec varchar(8), can numeric(18,2));
CREATE TABLE prv (ide int PRIMARY KEY);
CREATE TABLE cli (ide int PRIMARY KEY);
CREATE TABLE obr (ide int PRIMARY KEY);
CREATE TABLE dvf (ide int PRIMARY KEY, entide int, entref varchar(50), tot numeric(18,2));
CREATE TABLE apu (ide int PRIMARY KEY, asiide int, cueide int, fec varchar(8), res varchar(200), deb numeric(18,2), hab numeric(18,2));
CREATE TABLE rac (ide int PRIMARY KEY, asiide int, conide int);
CREATE TABLE pag (ide int PRIMARY KEY, cypref varchar(50));

INSERT INTO usu VALUES ('ionescu', 'Ionescu Maria'), ('popa', 'Popa Andrei');
INSERT INTO auxemp VALUES (1, 'Exemplu Salarii SRL'), (2, 'Alta Firma SA');
INSERT INTO cab VALUES ('dirfis_cif', 'RO12345678', 1), ('dirfis_cif', 'RO87654321', 2);
INSERT INTO con (ide, cod, res, tip, fec, fecbaj, emp) VALUES
 (1, 'E001', 'Ionescu Maria', 43, '20200201', 0, 1),
 (2, 'E002', 'Popa Andrei', 43, '20210501', 0, 1),
 (3, 'E004', 'Georgescu Dan', 43, '20250101', 0, 1),
 (4, 'E101', 'Vasilescu Ana', 43, '20240301', 0, 2),
 (5, 'E102', 'Marin Ion', 43, '20240301', 0, 2),
 (6, 'E005', 'Stan Mihai', 43, '20230101', 20241231, 1),
 (101, 'R001', 'Ionescu Maria', 33, '20200201', 0, 1),
 (102, 'R002', 'Popa Andrei', 33, '20210501', 0, 1),
 (104, 'R101', 'Vasilescu Ana', 33, '20240301', 0, 2),
 (201, 'C001', 'Client Alfa SRL', 4, '20240101', 0, 1),
 (202, 'F001', 'Furnizor Beta SA', 5, '20240101', 0, 1),
 (203, 'C002', 'Client Gama SRL', 4, '20240101', 0, 2),
 (204, 'F002', 'Furnizor D''Or SRL', 5, '20240101', 0, 1),
 (301, 'FV-1001', 'Factura 1001', 11, '20250115', 0, 1),
 (302, 'FV-1002', 'Factura 1002', 11, '20250120', 0, 1),
 (303, 'FV-2001', 'Factura 2001', 11, '20250125', 0, 2),
 (401, '5125.01', 'Salarii de virat', 17, '20240101', 0, 1),
 (402, '5121.01', 'RO49AAAA1B31007593840000', 17, '20240101', 0, 1),
 (403, '5125.01', 'Salarii de virat', 17, '20240101', 0, 2),
 (404, '5121.02', 'RO12BBBB1B31007593840099', 17, '20240101', 0, 2),
 (501, 'OP-12', 'Plata salarii ianuarie', 25, '20250210', 0, 1),
 (502, 'OP-13', 'Plata salarii ianuarie', 25, '20250211', 0, 2),
 (601, 'L-2025-01', 'Renovare birouri', 42, '20250105', 0, 1),
 (602, 'L-2025-02', 'Amenajare depozit', 42, '20250110', 0, 1),
 (603, 'L-2025-03', 'Hala productie', 42, '20250112', 0, 2),
 (701, 'P-2025-01', 'Pontaj ianuarie', 35, '20250101', 0, 1),
 (702, 'P-2025-02', 'Pontaj ianuarie', 35, '20250101', 0, 2);
INSERT INTO emp (ide, dni, nomnom, nomape1, nomape2, dir, reside, cuaretide) VALUES
 (1, '2850312400014', 'Ionescu', 'Maria', '', 'Str. Lalelelor 3, Bucuresti', 101, 0),
 (2, '1900725400024', 'Popa', 'Andrei', '', 'Str. Teilor 8, Bucuresti', 102, 0),
 (3, '1880410400041', 'Georgescu', 'Dan', '', 'Str. Morii 2, Bucuresti', NULL, 0),
 (4, '2950505400010', 'Vasilescu', 'Ana', 'Maria', 'Str. Viilor 5, Ploiesti', 104, 0),
 (5, '1234567890123', 'Marin', 'Ion', '', 'Str. Garii 1, Ploiesti', NULL, 0),
 (6, '1870202400013', 'Stan', 'Mihai', '', 'Str. Florilor 9, Bucuresti', NULL, 0);
INSERT INTO res VALUES (101), (102), (104);
INSERT INTO auxmed VALUES (1, 'ora'), (2, 'buc');
INSERT INTO auxhor VALUES (1, 1), (2, 2);
INSERT INTO hmores (ide, reside, horide, hmoide, fec, can) VALUES
 (1, 101, 1, 701, '20250106', 8), (2, 101, 1, 701, '20250108', 8), (3, 101, 1, 701, '20250109', 6.5),
 (4, 102, 1, 701, '20250106', 8), (5, 102, 1, 701, '20250108', 4), (6, 102, 2, 701, '20250108', 3),
 (7, 102, 1, 701, '20250108', 2), (8, 101, 1, 701, '20250203', 8), (9, 104, 1, 702, '20250107', 7);
INSERT INTO prv VALUES (202), (204);
INSERT INTO cli VALUES (201), (203);
INSERT INTO dvf (ide, entide, entref, tot) VALUES (301, 201, 'CMD-7', 1190.00), (302, 201, 'CMD-8', 595.50),
 (303, 203, 'CMD-9', 300.00);
INSERT INTO apu (ide, asiide, cueide, fec, res, deb, hab) VALUES
 (1, 900, 401, '20250210', 'Nota contabila salarii 01/2025', 7450.00, 0),
 (2, 900, 402, '20250210', 'Nota contabila salarii 01/2025', 0, 7450.00),
 (3, 901, 403, '20250211', 'Nota contabila salarii 01/2025', 2900.00, 0),
 (4, 901, 404, '20250211', 'Nota contabila salarii 01/2025', 0, 2900.00);
INSERT INTO rac VALUES (1, 900, 501), (2, 901, 502);
INSERT INTO pag VALUES (501, 'OP 12'), (502, 'OP 13');
INSERT INTO obr VALUES (601), (602), (603);
