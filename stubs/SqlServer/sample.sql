-- Sample data for the SQL Server stand-in: a small made-up bakery. Dates are days of the current year
-- (gun(k) = 1 January + k days, never later than today), rates run from 1 January to a year ahead.
CREATE FUNCTION pg_temp.gun(k int) RETURNS timestamp LANGUAGE sql AS
    'SELECT least(date_trunc(''year'', current_date) + k * interval ''1 day'', current_date::timestamp)';

INSERT INTO qrsirket.depo VALUES ('D01', 'MERKEZ DEPO'), ('D02', 'ÜRETİM DEPOSU'), ('D03', 'SEVKİYAT DEPOSU');

INSERT INTO qrsirket.stkfistip VALUES
    (1, 'DEVIR', '1', 1), (2, 'ALIS', '1', 1), (3, 'SATIS', '1', 1), (4, 'SARF', '1', 1), (5, 'URETIM', '1', 1),
    (8, 'KONSINYE', '1', 0), (9, 'MUHASEBE', '2', 1);

INSERT INTO qrsirket.stkkart (stkkod, stkcinsi, stkcinsi2, stkbirim, stkozkod1, stkozkod2, stkacik1, stkkritikseviye, stkoptimalseviye, stkreykodu, stkrafkodu) VALUES
    ('HM-001', 'UN', 'BUĞDAY UNU TİP 550', 'KG', 'HAMMADDE', 'KURU', '', 50, 300, 'R1', 'A-01'),
    ('HM-002', 'ŞEKER', 'TOZ ŞEKER', 'KG', 'HAMMADDE', 'KURU', '', 20, 150, 'R1', 'A-02'),
    ('HM-003', 'TEREYAĞI', '', 'KG', 'HAMMADDE', 'SOĞUK', 'SOĞUK ZİNCİR', 5, 40, 'R2', 'S-01'),
    ('HM-004', 'KAKAO', '', 'KG', 'HAMMADDE', 'KURU', '', 0, 10, 'R1', 'A-03'),
    ('AM-001', 'HAMUR', 'KURABİYE HAMURU', 'KG', 'YARIMAMUL', 'SOĞUK', '', 0, 50, 'R2', 'S-02'),
    ('AM-002', 'KUTU', 'KARTON KUTU 250 G', 'ADET', 'AMBALAJ', 'KURU', '', 100, 1000, 'R3', 'B-01'),
    ('MM-001', 'KURABİYE', 'TEREYAĞLI KURABİYE 250 G', 'KUTU', 'MAMUL', 'KURU', '', 10, 200, 'R3', 'B-02');

-- GCFLAG 1 in / 2 out; TIPI = STKFISTIP.STKFTNO; KAYNAK 1 stock, 3 invoice, 6 waybill, 7 production.
INSERT INTO qrsirket.stkhar (stkharstkkod, stkharanadepo, stkhartar, stkhargcflag, stkhartipi, stkharkaynak, stkharmiktar, stkharfiyat, stkharozelfis, stkharozkod1) VALUES
    ('HM-001', 'D01', pg_temp.gun(0), 1, 1, 1, 100, 10, 0, ''),
    ('AM-002', 'D01', pg_temp.gun(2), 1, 2, 3, 500, 3.5, 0, ''),
    ('HM-002', 'D01', pg_temp.gun(3), 1, 2, 3, 80, 20, 0, ''),
    ('HM-003', 'D02', pg_temp.gun(4), 1, 2, 3, 25, 150, 0, ''),
    ('HM-001', 'D02', pg_temp.gun(5), 1, 2, 6, 40, 12, 0, ''),
    ('HM-001', 'D01', pg_temp.gun(9), 1, 2, 3, 200, 12.5, 0, ''),
    ('AM-002', 'D01', pg_temp.gun(12), 2, 4, 7, 100, 0, 0, ''),
    ('HM-001', 'D01', pg_temp.gun(20), 2, 4, 7, 50, 0, 0, ''),
    ('AM-001', 'D02', pg_temp.gun(22), 1, 5, 7, 40, 0, 0, 'KARISTIRMA'),
    ('HM-001', 'D02', pg_temp.gun(25), 2, 4, 7, 10, 0, 0, ''),
    ('AM-001', 'D02', pg_temp.gun(26), 2, 4, 7, 15, 0, 0, ''),
    ('MM-001', 'D01', pg_temp.gun(27), 1, 5, 7, 60, 0, 0, 'PAKETLEME'),
    ('HM-003', 'D02', pg_temp.gun(28), 2, 4, 7, 5, 0, 0, ''),
    ('HM-002', 'D01', pg_temp.gun(30), 1, 2, 3, 50, 22, 0, ''),
    ('HM-002', 'D01', pg_temp.gun(35), 2, 3, 3, 30, 0, 0, ''),
    ('MM-001', 'D01', pg_temp.gun(40), 2, 3, 3, 20, 0, 0, ''),
    ('MM-001', 'D01', pg_temp.gun(41), 2, 3, 3, 5, 0, 1, '');

-- Stations: labour and overhead per minute.
INSERT INTO qrsirket.tmakine VALUES
    ('M01', 'KARIŞTIRICI', 2, 1), ('M02', 'DİNLENDİRME DOLABI', 0.5, 0.25), ('M03', 'FIRIN', 3, 2.5), ('M04', 'PAKETLEME HATTI', 1.2, 0.3);

INSERT INTO qrsirket.turtrota VALUES
    ('R01', 'KARISTIRMA', 'HAMUR KARIŞTIRMA', 'İÇ İMALAT'),
    ('R02', 'DINLENDIRME', 'HAMUR DİNLENDİRME', 'İÇ İMALAT'),
    ('R03', 'PISIRME', 'FIRINDA PİŞİRME', 'İÇ İMALAT'),
    ('R04', 'PAKETLEME', 'KUTULAMA', 'İÇ İMALAT'),
    ('R05', 'BASKI', 'KUTU BASKISI', 'FASON İMALAT');

-- Two recipes for one unit each; REC-KURABIYE uses REC-HAMUR's product. The line holding the product itself carries its operations.
INSERT INTO qrsirket.turtrecfis VALUES
    ('REC-HAMUR', 'KURABİYE HAMURU REÇETESİ', 'AM-001', 1),
    ('REC-KURABIYE', 'TEREYAĞLI KURABİYE REÇETESİ', 'MM-001', 1);
INSERT INTO qrsirket.turtrechar (urtreckod, urtrecstkkod, urtrecstkcins, urtrecstkbrm, urtrecmiktar, urtrecopr, urtrecoprsure, urtrecsetupsure, urtrecistasyon, urtrecsira) VALUES
    ('REC-HAMUR', 'HM-001', 'UN', 'KG', 0.6, '', '', '', '', 1),
    ('REC-HAMUR', 'HM-002', 'ŞEKER', 'KG', 0.2, '', '', '', '', 2),
    ('REC-HAMUR', 'HM-003', 'TEREYAĞI', 'KG', 0.2, '', '', '', '', 3),
    ('REC-HAMUR', 'AM-001', 'HAMUR', 'KG', 1, 'R01;R02', '00:10;00:30', '00:05;00:00', 'M01;M02', 4),
    ('REC-KURABIYE', 'AM-001', 'HAMUR', 'KG', 0.5, '', '', '', '', 1),
    ('REC-KURABIYE', 'HM-004', 'KAKAO', 'KG', 0.05, '', '', '', '', 2),
    ('REC-KURABIYE', 'AM-002', 'KUTU', 'ADET', 1, '', '', '', '', 3),
    ('REC-KURABIYE', 'MM-001', 'KURABİYE', 'KUTU', 1, 'R03;R04', '00:20;00:02', '00:10;00:01', 'M03;M04', 4);

-- Order 1001 (linked to itself at the top), 1002 linked under it, 1003 unrelated.
INSERT INTO qrsirket.turtemrfis VALUES
    (1001, 1001, pg_temp.gun(45), 'MM-001', 'REC-KURABIYE', 100),
    (1002, 1001, pg_temp.gun(44), 'AM-001', 'REC-HAMUR', 50),
    (1003, 0, pg_temp.gun(46), 'MM-001', 'REC-KURABIYE', 10);

INSERT INTO qrsirket.turtisfis VALUES (501, 5, pg_temp.gun(46)), (502, 5, pg_temp.gun(44)), (503, 3, pg_temp.gun(46));
INSERT INTO qrsirket.turtishar (urtisharfisid, urtisharurtemrid, urtisharstkkod, urtisharstkcins, urtisharstkbrm, urtisharistasyon, urtisharoperasyon, urtisharoprtakipno, urtisharmiktar, urtisharsure, urtishartar, urtisharbittar) VALUES
    (502, 1002, 'AM-001', 'HAMUR', 'KG', 'M01', 'R01', 'T-1002-1', 50, '01:30', pg_temp.gun(44), NULL),
    (502, 1002, 'AM-001', 'HAMUR', 'KG', 'M02', 'R02', 'T-1002-2', 50, '02:00', pg_temp.gun(44), pg_temp.gun(44)),
    (501, 1001, 'MM-001', 'KURABİYE', 'KUTU', 'M03', 'R03', 'T-1001-1', 100, '03:15', pg_temp.gun(45), pg_temp.gun(46)),
    (501, 1001, 'MM-001', 'KURABİYE', 'KUTU', 'M04', 'R04', 'T-1001-2', 100, '00:45', pg_temp.gun(46), NULL),
    (501, 1001, 'MM-001', 'KURABİYE', 'KUTU', '', 'R05', 'T-1001-3', 100, '', pg_temp.gun(46), NULL),
    (503, 1001, 'MM-001', 'KURABİYE', 'KUTU', 'M03', 'R03', 'T-1001-9', 5, '00:20', pg_temp.gun(46), NULL),
    (501, 1003, 'MM-001', 'KURABİYE', 'KUTU', 'M03', 'R03', 'T-1003-1', 10, '00:30', pg_temp.gun(46), NULL);

-- Purchase requests of the orders, order lines and their links. S-001 is listed; T-1001-3 is the subcontract
-- already listed as an operation; S-003 is still open; S-004 has no order link in TURTEMRSATTALEP.
INSERT INTO qrsirket.sattalep VALUES
    ('TL-001', 7, 1002, 'HM-003', 10), ('TL-002', 7, 1001, 'MM-001', 100), ('TL-003', 7, 1001, 'AM-002', 100), ('TL-004', 7, 1002, 'HM-001', 30);
INSERT INTO qrsirket.siphar (siphartakipno, sipharstkkod, sipharstkcins, sipharstkbrm, sipharmiktar, sipharfiyat, siphartar, siphargcflag, sipharakflag) VALUES
    ('S-001', 'HM-003', 'TEREYAĞI', 'KG', 10, 155, pg_temp.gun(40), 1, 1),
    ('T-1001-3', 'MM-001', 'KURABİYE', 'KUTU', 100, 2, pg_temp.gun(42), 1, 1),
    ('S-003', 'AM-002', 'KUTU', 'ADET', 100, 3.6, pg_temp.gun(41), 1, 0),
    ('S-004', 'HM-001', 'UN', 'KG', 30, 13, pg_temp.gun(41), 1, 1);
INSERT INTO qrsirket.sattakip VALUES ('S-001', 'TL-001'), ('T-1001-3', 'TL-002'), ('S-003', 'TL-003'), ('S-004', 'TL-004');
INSERT INTO qrsirket.turtemrsattalep VALUES (1002, 'S-001'), (1001, 'T-1001-3'), (1001, 'S-003');

-- Warehouse consumption: the (order, warehouse) pairs in TURTEMRDEP are listed; 1001's HAMUR from D02 is not.
INSERT INTO qrsirket.turtemriht (urtemrihtemrid, urtemrihtstkkod, urtemrihtstkcins, urtemrihtstkbrm, urtemrihttakipno, urtemrihtmiktar, urtemrihtanadepo) VALUES
    (1002, 'HM-001', 'UN', 'KG', 'I-1002-1', 30, 'D01'),
    (1002, 'HM-002', 'ŞEKER', 'KG', 'I-1002-2', 10, 'D01'),
    (1001, 'AM-002', 'KUTU', 'ADET', 'I-1001-1', 100, 'D01'),
    (1001, 'AM-001', 'HAMUR', 'KG', 'I-1001-2', 50, 'D02');
INSERT INTO qrsirket.turtemrdep VALUES (1002, 'D01'), (1001, 'D01');

-- Daily bank selling rates: 48 EURO / 40 USD this year (EURO 0 on 1 January, which the screens skip), 50 / 42 after it.
INSERT INTO qrmaster.dovhar (dovharkod, dovhartur, dovhartar, dovhartut)
SELECT k.kod, 'MBNKESAT', g.tar,
       CASE WHEN g.tar >= date_trunc('year', current_date) + interval '1 year' THEN k.sonra
            WHEN k.kod = 'EURO' AND g.tar = date_trunc('year', current_date) THEN 0 ELSE k.bu END
FROM generate_series(date_trunc('year', current_date), current_date + interval '1 year', interval '1 day') AS g(tar)
CROSS JOIN (VALUES ('EURO', 48, 50), ('USD', 40, 42)) AS k(kod, bu, sonra);
INSERT INTO qrmaster.dovhar (dovharkod, dovhartur, dovhartar, dovhartut)
SELECT kod, 'MBNKEALIS', date_trunc('year', current_date), tut FROM (VALUES ('EURO', 47.5), ('USD', 39.5)) AS a(kod, tut);
