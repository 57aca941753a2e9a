-- Stand-in for the ERP's company database (SQL Server) on PostgreSQL: the documents table that
-- the program reads, getdate(), "timestamp - integer" as days back, and the document attributes.
create schema cdn;
create table cdn.tranag (
    trn_trnid serial primary key,
    trn_numerpelny varchar(40),
    trn_nrlistuprzewozowego varchar(40),
    trn_datadok timestamp,
    trn_bufor integer not null default 0);
create table cdn.atrybuty (
    trn_trnid integer references cdn.tranag,
    kod varchar(40),
    wartosc varchar(255),
    primary key (trn_trnid, kod));
create function getdate() returns timestamp language sql as 'select localtimestamp';
create function cdn.minus_dni(timestamp, integer) returns timestamp language sql as 'select $1 - $2 * interval ''1 day''';
create operator - (leftarg = timestamp, rightarg = integer, function = cdn.minus_dni);
