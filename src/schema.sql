-- The company database's tables and columns that the account statement and GLModule read, in
-- plain types that SQL Server takes too. refdate is text, as ShowLedger puts '' into it.
create table branches (brancode int primary key, brandesc varchar(50));
create table glaccts (brancode int, acctcode varchar(15), acctdesc varchar(100), ctrldetl int,
    openamnt decimal(18,2), iscancel int);
create table glmast (brancode int, vochtype varchar(5), vochno varchar(10), vochdate date,
    corrcode varchar(15), remarks varchar(200), iscancel int);
create table gltran (brancode int, vochtype varchar(5), vochno varchar(10), vochdate date,
    acctcode varchar(15), acctcorr varchar(15), dramount decimal(18,2), cramount decimal(18,2),
    amount decimal(18,2), drcrtype char(1), drcrsign int, remarks varchar(200), refno varchar(20),
    refdate varchar(10), iscancel int);
create table gltranlink (brancode int, vochtype varchar(5), vochno varchar(10), vochdate date,
    dracctcode varchar(15), cracctcode varchar(15), dramount decimal(18,2), cramount decimal(18,2),
    drremarks varchar(200), crremarks varchar(200), refno varchar(20), refdate varchar(10), iscancel int);
create table ictran (brancode int, vochtype varchar(5), vochno varchar(10), vochdate date,
    itemcode varchar(15), qty decimal(18,4), rate decimal(18,4), netamnt decimal(18,2), stcktran int,
    iscancel int);
create table icitems (itemcode varchar(15), itemdesc varchar(100));
create table glacctgroup (acctgroup varchar(30));
create table glAcctType (AcctType varchar(30));
