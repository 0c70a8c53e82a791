-- Tables of the maker's pick lists and print designs (ObredexForms stand-ins).
-- Special codes: list ozkno (1-5 the stock special codes STKOZKOD1..5, 9 the movement operation code) of module ozkmodul.
CREATE TABLE qrsirket.ozkod (
    ozkmodul    int NOT NULL,
    ozkno       int NOT NULL,
    ozkkod      varchar(40) NOT NULL,
    ozkaciklama varchar(80) NOT NULL DEFAULT '',
    PRIMARY KEY (ozkmodul, ozkno, ozkkod)
);

-- Print designs: the T-SQL query a design prints, taking @P1, @P2 and @P3.
CREATE TABLE qrsirket.dizayn (
    dznid    serial PRIMARY KEY,
    dznmodul int NOT NULL,
    dznadi   varchar(80) NOT NULL,
    dznsql   text NOT NULL
);
