-- Stand-in for the SIGRID database (another program's database, read through the linked
-- server): the tables and columns that the program reads, with a few made-up rows.
CREATE TABLE usu (cod varchar(20) PRIMARY KEY, res varchar(100));
INSERT INTO usu VALUES ('ionescu', 'Ionescu Maria'), ('popa', 'Popa Andrei');
