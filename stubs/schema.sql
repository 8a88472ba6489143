-- Stand-in for the host program's database: the tables and columns that the plug-in reads.
-- An unset date holds the zero date 1899-12-30, as in the host.
create function isnull(anycompatible, anycompatible) returns anycompatible
    language sql immutable as 'select coalesce($1, $2)';

create table saf_useroption (userid int, section text, name text, value text);

create table dpintrastat (
    id int primary key,
    docdate timestamp not null default '1899-12-30',
    begindate timestamp not null default '1899-12-30',
    enddate timestamp not null default '1899-12-30',
    yearnum int, monthnum int,
    fcontperson text, fcregno text, sregno text,
    type text);

create table grunit (id int primary key, code text);
create table grcurrency (id int primary key, code text);
create table grcompany (id int primary key, country text);
create table drintrcncode (id int primary key, code text, name text, idgrunit int);
create table drintrtermdelivery (id int primary key, code text);
create table drintrcustomsproc (id int primary key, code text);
create table drintrtransport (id int primary key, code text);
create table grarticle (id int primary key, iddrintrcncode int);

-- Dispatches (flow 1203) and arrivals (flow 1204); their ids differ, as DDStoreDRow points at either.
create table sdconsignmd (
    id int primary key, docdate timestamp, transdate timestamp,
    iddrintrtermdelivery int, deliverylocation text, iddrintrcustomsproc int,
    iddrintrtransport int, idgrcurrency int, idgrcompany int);
create table pdreceiptd (like sdconsignmd including all);
create table c_pdreceiptd_trans_country (idtransport int, country text);

create table ddstoredrow (
    idgdocument int, idgrarticle int, articletype text, country text,
    quantity numeric, cnquantity numeric, netmass numeric, amount numeric, statamount numeric,
    idstatcurrency int);
