-- Tables of the maker's shared library that the start and the ObredexCommon stand-ins read:
-- users with their restriction code, restriction conditions per module, module titles.
CREATE TABLE qrmaster.kulkart (
    kulkod      varchar(20) PRIMARY KEY,
    kuladi      varchar(60) NOT NULL DEFAULT '',
    kulkisitkod varchar(20) NOT NULL DEFAULT ''
);

CREATE TABLE qrmaster.kisit (
    kisitkod   varchar(20) NOT NULL,
    kisitmodul int NOT NULL,
    kisitsira  int NOT NULL,
    kisitsart  varchar(400) NOT NULL
);

CREATE TABLE qrsirket.baslik (
    basmodul int NOT NULL,
    bastip   int NOT NULL,
    bassaha  int NOT NULL,
    basadi   varchar(60) NOT NULL,
    PRIMARY KEY (basmodul, bastip, bassaha)
);
