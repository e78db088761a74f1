create table branches (brancode int, brandesc varchar(50));
create table glaccts (brancode int, acctcode varchar(20), acctdesc varchar(100), accttype varchar(30));
create table glmast (brancode int, vochtype varchar(10), vochno varchar(20), creddays int);
create table gltran (brancode int, acctcode varchar(20), vochdate date, vochtype varchar(10), vochno varchar(20), amount decimal(18,2), drcrsign int, iscancel int);
create table gltranlink (brancode int, vochdate date, vochtype varchar(10), vochno varchar(20), dracctcode varchar(20), dramount decimal(18,2), cracctcode varchar(20), cramount decimal(18,2), iscancel int);
