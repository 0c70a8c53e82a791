-- Sample users, a restriction and the stock module's special-code titles.
INSERT INTO qrmaster.kulkart (kulkod, kuladi, kulkisitkod) VALUES
    ('ADMIN', 'Sistem Yöneticisi', ''),
    ('DEPOCU', 'Depo Sorumlusu', 'HAMMADDE');

-- Module 2 (Muhasebe), line 1: the stock cost listing of a restricted user shows raw materials only.
INSERT INTO qrmaster.kisit (kisitkod, kisitmodul, kisitsira, kisitsart) VALUES
    ('HAMMADDE', 2, 1, 'T1.STKOZKOD1 = ''HAMMADDE''');

INSERT INTO qrsirket.baslik (basmodul, bastip, bassaha, basadi) VALUES
    (1, 1, 1, 'Ürün Grubu'),
    (1, 1, 2, 'Marka'),
    (1, 1, 3, 'Renk'),
    (1, 1, 4, 'Ambalaj'),
    (1, 1, 5, 'Menşei');
