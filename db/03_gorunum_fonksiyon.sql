-- The MAKINE view, STOKMALIYETGETIR (a stock's movements, newest first) and TRECETEIZLE (a recipe's tree).
CREATE VIEW qrsirket.makine AS
    SELECT makkod, makadi, makiscilikmaliyet, makgenelurtmaliyet FROM qrsirket.tmakine;

-- Movements of one stock up to SONTARIH, newest first. Each comma list (receipt types, in/out flags, source modules)
-- and the operation short code filter only when not empty.
CREATE FUNCTION qrsirket.stokmaliyetgetir(stkkod varchar, tipler varchar DEFAULT '', gcflaglist varchar DEFAULT '',
        kaynaklar varchar DEFAULT '', operasyon varchar DEFAULT '', sontarih timestamp DEFAULT NULL)
    RETURNS SETOF qrsirket.stkhar LANGUAGE sql STABLE AS $$
    SELECT h.* FROM qrsirket.stkhar h
    WHERE h.stkharstkkod = stkkod
      AND (coalesce(tipler, '') = '' OR h.stkhartipi::text = ANY (string_to_array(replace(tipler, ' ', ''), ',')))
      AND (coalesce(gcflaglist, '') = '' OR h.stkhargcflag::text = ANY (string_to_array(replace(gcflaglist, ' ', ''), ',')))
      AND (coalesce(kaynaklar, '') = '' OR h.stkharkaynak::text = ANY (string_to_array(replace(kaynaklar, ' ', ''), ',')))
      AND (coalesce(operasyon, '') = '' OR h.stkharozkod1 = operasyon)
      AND (sontarih IS NULL OR h.stkhartar <= sontarih)
    ORDER BY h.stkhartar DESC, h.stkharid DESC
$$;

-- The lines of a recipe; a line whose stock has a recipe of its own (the first by code) opens into that recipe's lines.
-- ID is the path of line ids ('12/31'), PARENTID the parent's path ('0' at the top); a recipe already on the path is not opened again.
CREATE FUNCTION qrsirket.treceteizle(reckod varchar)
    RETURNS TABLE (id varchar, parentid varchar, urtreckod varchar, urtrecstkkod varchar, urtrecstkcins varchar,
                   urtrecstkbrm varchar, urtrecmiktar numeric, urtrecopr varchar, urtrecoprsure varchar,
                   urtrecsetupsure varchar, urtrecistasyon varchar)
    LANGUAGE sql STABLE AS $$
    WITH RECURSIVE agac AS (
        SELECT h.urtrecharid::varchar AS yolid, '0'::varchar AS ustid, ARRAY[h.urtreckod]::varchar[] AS yol, h.*
        FROM qrsirket.turtrechar h
        WHERE h.urtreckod = reckod
        UNION ALL
        SELECT (a.yolid || '/' || h.urtrecharid)::varchar, a.yolid, a.yol || h.urtreckod, h.*
        FROM agac a
        JOIN (SELECT DISTINCT ON (f.urtrecstkkod) f.urtrecstkkod AS stk, f.urtreckod AS rec
              FROM qrsirket.turtrecfis f ORDER BY f.urtrecstkkod, f.urtreckod) alt ON alt.stk = a.urtrecstkkod
        JOIN qrsirket.turtrechar h ON h.urtreckod = alt.rec
        WHERE NOT h.urtreckod = ANY (a.yol)
    )
    SELECT yolid, ustid, urtreckod, urtrecstkkod, urtrecstkcins, urtrecstkbrm, urtrecmiktar,
           urtrecopr, urtrecoprsure, urtrecsetupsure, urtrecistasyon
    FROM agac
    ORDER BY yol, urtrecsira, urtrecharid
$$;
