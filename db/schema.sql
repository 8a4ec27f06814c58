-- The tables the Outstanding report reads, with the year tag (sYearTag) empty. Plain SQL for
-- MariaDB; safe to load again.
create table if not exists branches (
  brancode int not null primary key,
  brandesc varchar(100)
);
create table if not exists glaccts (
  brancode int not null,
  acctcode varchar(20) not null,
  acctdesc varchar(100),
  accttype varchar(20),
  spercode varchar(20),
  primary key (brancode, acctcode)
);
create table if not exists gltran (
  brancode int not null,
  acctcode varchar(20) not null,
  vochdate date,
  amount decimal(15,2),
  drcrtype char(1),
  iscancel int
);
create table if not exists gltranlink (
  brancode int not null,
  dracctcode varchar(20),
  cracctcode varchar(20),
  dramount decimal(15,2),
  cramount decimal(15,2),
  vochdate date,
  iscancel int
);
