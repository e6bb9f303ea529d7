-- The tables and columns that the Inter Branch Transfer screen reads and writes.

create table adsetup (compname varchar(100), yearstrt date, yearend date, postdate varchar(10));
create table adbranches (brancode integer, brandesc varchar(100), iscancel integer default 0);
create table icloca (brancode integer, locacode integer, locadesc varchar(100));
create table glaccts (brancode integer, acctcode varchar(20), acctdesc varchar(100));
create table icitemctrl (ctrlcode varchar(10), purccode varchar(20));
create table icunits (unitcode varchar(10), unitdesc varchar(50));
create table icitems (itemcode integer, refitemcode varchar(30), itemdesc varchar(100), pkngunit varchar(20),
    ctrlcode varchar(10), iscancel integer default 0, inactive integer default 0);

create table glmast (brancode integer, vochtype varchar(5), vochno varchar(20), vochdate date,
    tobrancode integer, fmbrancode integer, corrcode varchar(20), corrdesc varchar(100), prtyname varchar(100),
    glfmbranch varchar(20), gltobranch varchar(20), refno varchar(30), pctrcode varchar(10),
    iscancel integer default 0, cancuser varchar(30), cancdttm varchar(20),
    entruser varchar(30), entrdttm varchar(20), updtuser varchar(30), updtdttm varchar(20));

create table ictran (brancode integer, vochtype varchar(5), vochno varchar(20), tranno integer, vochdate date,
    locacode integer, itemcode integer, itemdesc varchar(100), pkngunit varchar(20),
    qty numeric(18,4), rate numeric(18,4), amount numeric(18,4), discpct numeric(18,4), discamnt numeric(18,4),
    staxpct numeric(18,4), staxamnt numeric(18,4), netamnt numeric(18,4), commpct numeric(18,4), commamnt numeric(18,4),
    commamnt2 numeric(18,4), amtbcomm2 numeric(18,4), stcktran integer, calccost integer,
    costqty numeric(18,4), costrate numeric(18,4), costamnt numeric(18,4), drcrtype varchar(1), drcrsign integer,
    drqty numeric(18,4), dramount numeric(18,4), crqty numeric(18,4), cramount numeric(18,4), iscancel integer default 0);

create table gltran (brancode integer, vochtype varchar(5), vochno varchar(20), iscancel integer default 0);

create table gltranlink (brancode integer, vochtype varchar(5), vochno varchar(20), vochdate date, tranno integer,
    dracctcode varchar(20), cracctcode varchar(20), dramount numeric(18,4), cramount numeric(18,4),
    drremarks varchar(250), crremarks varchar(250), refno varchar(30), pctrcode varchar(10), iscancel integer default 0);
