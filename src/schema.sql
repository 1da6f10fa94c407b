-- The tables and columns the form, its finders and ADGLLink read and write (MariaDB, run with
-- lower_case_table_names=1 since the code writes table names in mixed case). Dates the code
-- writes as text in its own formats (entrdate, updtdate, cancdate) are kept as text.
create table adsetup (brancode int primary key, brandesc varchar(100));

create table glaccts (brancode int not null, acctcode varchar(20) not null, acctdesc varchar(100),
  telno varchar(50), strno varchar(50), iscancel int default 0, primary key (brancode, acctcode));

create table icloca (brancode int not null, locacode int not null primary key, locadesc varchar(100),
  locaprefix varchar(10), iscancel int default 0, inactive int default 0);

create table icitemctrl (ctrlcode int primary key, purccode varchar(20), salecode varchar(20),
  conscode varchar(20), commcode varchar(20));

create table icitembrands (brandcode int primary key, branddesc varchar(100));

create table icitems (itemcode int primary key, itemdesc varchar(200), packsize double, pkngunit varchar(20),
  measunit varchar(20), staxpct double, purcprice double, brandcode int, ctrlcode int,
  iscancel int default 0, inactive int default 0);

create table glmast (brancode int not null, vochtype varchar(10) not null, vochno varchar(30) not null,
  vochdate date, corrcode varchar(20), corrdesc varchar(100), prtyname varchar(100), telno varchar(50),
  address varchar(200), refno varchar(50), refdate date, remarks varchar(255), remarksheading varchar(100),
  porno varchar(255), locacode int, locadesc varchar(100), locaprefix varchar(10), cartcode varchar(20),
  cartamnt double, invdisca double, invdiscp double, tobrancode int, fmbrancode int, spercode varchar(20),
  adjcode varchar(20), adjamnt double, cardcode varchar(20), cardcd varchar(20), cardchgs double,
  cashcode varchar(20), cheqcode varchar(20), collcash double, collcheq double, collcard double,
  commcode varchar(20), commamnt double, plumbcode varchar(20), plumbchgs double,
  shipterms varchar(100), shipmethod varchar(100), payterms varchar(100), deliverydate date,
  deliveryplace varchar(100), docstatus varchar(10), iscancel int default 0, cancuser varchar(20),
  cancdate varchar(20), entruser varchar(20), entrdate varchar(20), updtuser varchar(20), updtdate varchar(20),
  primary key (brancode, vochtype, vochno));

create table ictran (brancode int not null, vochtype varchar(10) not null, vochno varchar(30) not null,
  tranno int, vochdate date, locacode int, itemcode int, itemdesc varchar(200), porqty double, qty double,
  qtyc double, qtyp double, rate double, amount double, discpct double, discamnt double, staxpct double,
  staxamnt double, netamnt double, invdiscp double, invdisca double, amtbcomm double, commamnt double,
  calccost int, costqty double, costrate double, costamnt double, stcktran int, drcrtype char(1),
  drcrsign int, drqty double, dramount double, crqty double, cramount double, porno varchar(30),
  itemremarks varchar(255), batchid varchar(120), pctrcode varchar(20), pctrdesc varchar(100),
  iscancel int default 0, key (brancode, vochtype, vochno), key (itemcode));

create table icbatchmast (brancode int, vochtype varchar(10), vochno varchar(30), vochdate date, tranno int,
  locacode int, itemcode int, batchid varchar(120), batchqty double, batchrate double, batchamnt double,
  iscancel int default 0);

create table icbatchtran (brancode int, vochtype varchar(10), vochno varchar(30), vochdate date, tranno int,
  locacode int, itemcode int, batchid varchar(120), qty double, iscancel int default 0);

create table gltran (brancode int, vochtype varchar(10), vochno varchar(30), vochdate date, tranno int,
  acctcode varchar(20), corrcode varchar(20), amount double, remarks varchar(255), bremarks varchar(255),
  cheqno varchar(30), trantype varchar(20), iscancel int default 0);

create table gltranlink (brancode int, vochtype varchar(10), vochno varchar(30), vochdate date, tranno int,
  dracctcode varchar(20), cracctcode varchar(20), dramount double, cramount double, drremarks varchar(255),
  crremarks varchar(255), drremarksm varchar(255), crremarksm varchar(255), refno varchar(50), ictranno int,
  itemcode varchar(20), itemdesc varchar(200), qty double, pctrcode varchar(20), pctrdesc varchar(100),
  trantype varchar(20), iscancel int default 0);
