-- Company database QRSIRKET (schema qrsirket) and master database QRMASTER (schema qrmaster): the tables the screens read.
CREATE SCHEMA qrsirket;
CREATE SCHEMA qrmaster;

CREATE TABLE qrsirket.depo (
    depkod varchar(20) PRIMARY KEY,
    depadi varchar(60) NOT NULL DEFAULT ''
);

CREATE TABLE qrsirket.stkkart (
    stkkod varchar(40) PRIMARY KEY,
    stkcinsi varchar(80) NOT NULL DEFAULT '',
    stkcinsi2 varchar(80) NOT NULL DEFAULT '',
    stkbirim varchar(20) NOT NULL DEFAULT '',
    stkozkod1 varchar(20) NOT NULL DEFAULT '',
    stkozkod2 varchar(20) NOT NULL DEFAULT '',
    stkozkod3 varchar(20) NOT NULL DEFAULT '',
    stkozkod4 varchar(20) NOT NULL DEFAULT '',
    stkozkod5 varchar(20) NOT NULL DEFAULT '',
    stkacik1 varchar(80) NOT NULL DEFAULT '',
    stkacik2 varchar(80) NOT NULL DEFAULT '',
    stkacik3 varchar(80) NOT NULL DEFAULT '',
    stkacik4 varchar(80) NOT NULL DEFAULT '',
    stkacik5 varchar(80) NOT NULL DEFAULT '',
    stkkritikseviye numeric(28,9) NOT NULL DEFAULT 0,
    stkoptimalseviye numeric(28,9) NOT NULL DEFAULT 0,
    stkreykodu varchar(20) NOT NULL DEFAULT '',
    stkrafkodu varchar(20) NOT NULL DEFAULT ''
);

-- Receipt types; STKFTNO is what STKHARTIPI holds.
CREATE TABLE qrsirket.stkfistip (
    stkftno int PRIMARY KEY,
    stkftkod varchar(20) NOT NULL,
    stkftmodul varchar(5) NOT NULL DEFAULT '1',
    stkftonay int NOT NULL DEFAULT 1
);

-- Stock movements: GCFLAG 1 in, 2 out; KAYNAK the source module (1 stock, 3 invoice, 6 waybill, 7 production, 14 business);
-- STKHAROZKOD1 the operation short code (the stock screen's Operasyon field, special-code list 9).
CREATE TABLE qrsirket.stkhar (
    stkharid serial PRIMARY KEY,
    stkharstkkod varchar(40) NOT NULL,
    stkharanadepo varchar(20) NOT NULL,
    stkhartar timestamp NOT NULL,
    stkhargcflag int NOT NULL,
    stkhartipi int NOT NULL,
    stkharkaynak int NOT NULL,
    stkharmiktar numeric(28,9) NOT NULL DEFAULT 0,
    stkharfiyat numeric(28,9) NOT NULL DEFAULT 0,
    stkharozelfis int NOT NULL DEFAULT 0,
    stkharozkod1 varchar(20) NOT NULL DEFAULT ''
);

-- Stations; rates per minute (a rate may be left NULL).
CREATE TABLE qrsirket.tmakine (
    makkod varchar(20) PRIMARY KEY,
    makadi varchar(60) NOT NULL DEFAULT '',
    makiscilikmaliyet numeric(18,6) DEFAULT 0,
    makgenelurtmaliyet numeric(18,6) DEFAULT 0
);

-- Operations; URTROTAISLCINS 'FASON İMALAT' marks subcontracting.
CREATE TABLE qrsirket.turtrota (
    urtrotakod varchar(20) PRIMARY KEY,
    urtrotakisakod varchar(20) NOT NULL DEFAULT '',
    urtrotaaciklama varchar(60) NOT NULL DEFAULT '',
    urtrotaislcins varchar(30) NOT NULL DEFAULT ''
);

-- Recipes (URTRECTIP 1 = karisim). Line lists are ';'-separated: operations (URTROTAKOD), times and setup times 'HH:MM', stations (MAKKOD).
CREATE TABLE qrsirket.turtrecfis (
    urtreckod varchar(40) PRIMARY KEY,
    urtrecaciklama varchar(80) NOT NULL DEFAULT '',
    urtrecstkkod varchar(40) NOT NULL,
    urtrectip int NOT NULL DEFAULT 1
);

CREATE TABLE qrsirket.turtrechar (
    urtrecharid serial PRIMARY KEY,
    urtreckod varchar(40) NOT NULL,
    urtrecstkkod varchar(40) NOT NULL,
    urtrecstkcins varchar(80) NOT NULL DEFAULT '',
    urtrecstkbrm varchar(20) NOT NULL DEFAULT '',
    urtrecmiktar numeric(28,9) NOT NULL DEFAULT 0,
    urtrecopr varchar(400) NOT NULL DEFAULT '',
    urtrecoprsure varchar(200) NOT NULL DEFAULT '',
    urtrecsetupsure varchar(200) NOT NULL DEFAULT '',
    urtrecistasyon varchar(200) NOT NULL DEFAULT '',
    urtrecsira int NOT NULL DEFAULT 0
);

-- Production orders; URTEMRBAGEMRID is the order this one is linked under (0 at the top).
CREATE TABLE qrsirket.turtemrfis (
    urtemrid int PRIMARY KEY,
    urtemrbagemrid int NOT NULL DEFAULT 0,
    urtemrtar timestamp NOT NULL,
    urtemrstkkod varchar(40) NOT NULL DEFAULT '',
    urtemrreckod varchar(40) NOT NULL DEFAULT '',
    urtemrmiktar numeric(28,9) NOT NULL DEFAULT 0
);

-- Operation slips (URTISTIPNO 5 = operation movements) and their lines; URTISHARSURE 'HH:MM'.
CREATE TABLE qrsirket.turtisfis (
    urtisid int PRIMARY KEY,
    urtistipno int NOT NULL,
    urtistar timestamp
);

CREATE TABLE qrsirket.turtishar (
    urtisharid serial PRIMARY KEY,
    urtisharfisid int NOT NULL,
    urtisharurtemrid int NOT NULL,
    urtisharstkkod varchar(40) NOT NULL DEFAULT '',
    urtisharstkcins varchar(80) NOT NULL DEFAULT '',
    urtisharstkbrm varchar(20) NOT NULL DEFAULT '',
    urtisharistasyon varchar(20) NOT NULL DEFAULT '',
    urtisharoperasyon varchar(20) NOT NULL DEFAULT '',
    urtisharoprtakipno varchar(30) NOT NULL DEFAULT '',
    urtisharmiktar numeric(28,9) NOT NULL DEFAULT 0,
    urtisharsure varchar(5) NOT NULL DEFAULT '',
    urtishartar timestamp,
    urtisharbittar timestamp
);

-- Order requirements consumed from a warehouse, and the warehouses each order consumes from.
CREATE TABLE qrsirket.turtemriht (
    urtemrihtid serial PRIMARY KEY,
    urtemrihtemrid int NOT NULL,
    urtemrihtstkkod varchar(40) NOT NULL,
    urtemrihtstkcins varchar(80) NOT NULL DEFAULT '',
    urtemrihtstkbrm varchar(20) NOT NULL DEFAULT '',
    urtemrihttakipno varchar(30) NOT NULL DEFAULT '',
    urtemrihtmiktar numeric(28,9) NOT NULL DEFAULT 0,
    urtemrihtanadepo varchar(20) NOT NULL DEFAULT ''
);

CREATE TABLE qrsirket.turtemrdep (
    urtemrdepemrid int NOT NULL,
    urtemrdepdepkod varchar(20) NOT NULL,
    PRIMARY KEY (urtemrdepemrid, urtemrdepdepkod)
);

-- Purchase requests raised by production orders (TALKAYNAK 7, TALKAYNAKID = order id), order lines and the link between them.
CREATE TABLE qrsirket.sattalep (
    taltakipno varchar(30) PRIMARY KEY,
    talkaynak int NOT NULL,
    talkaynakid int NOT NULL,
    talstkkod varchar(40) NOT NULL DEFAULT '',
    talmiktar numeric(28,9) NOT NULL DEFAULT 0
);

CREATE TABLE qrsirket.siphar (
    sipharrefno serial PRIMARY KEY,
    siphartakipno varchar(30) NOT NULL,
    sipharstkkod varchar(40) NOT NULL,
    sipharstkcins varchar(80) NOT NULL DEFAULT '',
    sipharstkbrm varchar(20) NOT NULL DEFAULT '',
    sipharmiktar numeric(28,9) NOT NULL DEFAULT 0,
    sipharfiyat numeric(28,9) NOT NULL DEFAULT 0,
    siphartar timestamp NOT NULL,
    siphargcflag int NOT NULL DEFAULT 1,
    sipharakflag int NOT NULL DEFAULT 1
);

CREATE TABLE qrsirket.sattakip (
    siphartakipno varchar(30) NOT NULL,
    taltakipno varchar(30) NOT NULL
);

CREATE TABLE qrsirket.turtemrsattalep (
    urtemrtalemrid int NOT NULL,
    urtemrtaltakipno varchar(30) NOT NULL
);

-- Exchange rates: DOVHARTUR 'MBNKESAT', DOVHARKOD 'EURO' / 'USD'.
CREATE TABLE qrmaster.dovhar (
    dovharid serial PRIMARY KEY,
    dovharkod varchar(10) NOT NULL,
    dovhartur varchar(20) NOT NULL,
    dovhartar timestamp NOT NULL,
    dovhartut numeric(18,6) NOT NULL DEFAULT 0
);
