-- Stand-in schema for the EP source program's server database (named by bin\EHASSO_PRO_DB.xml), which can't be had.

CREATE TABLE [emddaityo] (
    [commember_id]      TEXT,
    [commemnm_knj]      TEXT,
    [torihikiteisi_kbn] TEXT,
    [comtekiyostr_ymd]  TEXT, -- yyyymmdd, compared as text with today
    [comtekiyoend_ymd]  TEXT  -- yyyymmdd
);

CREATE TABLE [emddaityo_kk] (
    [commember_id]     TEXT,
    [comkyk_cd]        TEXT,
    [combmn_cd]        TEXT,
    [comkoknm_knj]     TEXT,
    [comkoknm_kna]     TEXT,
    [combmnnm_knj]     TEXT,
    [combmnnm_kna]     TEXT,
    [combmn_zip]       TEXT,
    [combmn_tel]       TEXT,
    [combmn_intel]     TEXT,
    [combmn_fax]       TEXT,
    [combmnken_jis]    TEXT,
    [combmnshiku_jis]  TEXT,
    [combmnhojo_jis]   TEXT,
    [combmnchome_jis]  TEXT,
    [combmnadrban_num] TEXT,
    [combmnadrgo_num]  TEXT,
    [combmnbldgnm_knj] TEXT,
    [combmnbidgnm_kna] TEXT,
    [combmn_uncin_kbn] TEXT,
    [comtekiyostr_ymd] TEXT, -- yyyymmdd
    [comtekiyoend_ymd] TEXT  -- yyyymmdd
);

CREATE TABLE [emkhinmei] (
    [comkyk_cd]      TEXT,
    [combmn_cd]      TEXT,
    [hinmei_cd]      TEXT,
    [hinmei_knj]     TEXT,
    [hinmei_kna]     TEXT,
    [juryo]          REAL,
    [youseki]        TEXT,
    [unchin_juryo]   TEXT,
    [tanka]          INTEGER,
    [hin_warimashi]  TEXT,
    [big_warimashi]  TEXT,
    [kosu_henkanmae] INTEGER,
    [kosu_henkango]  INTEGER,
    [toroku_ymd]     TEXT,
    [koshin_ymd]     TEXT
);

CREATE TABLE [emkkiji] (
    [comkyk_cd]  TEXT,
    [combmn_cd]  TEXT,
    [kiji_cd]    TEXT,
    [kiji]       TEXT,
    [toroku_ymd] TEXT,
    [koshin_ymd] TEXT
);

CREATE TABLE [emkniokuri] (
    [comkyk_cd]       TEXT,
    [combmn_cd]       TEXT,
    [niokuri_cd]      TEXT,
    [niokurinm1_knj]  TEXT,
    [niokurinm2_knj]  TEXT,
    [niokuri_zip]     TEXT,
    [niokuri_tel]     TEXT,
    [niokuri_intel]   TEXT,
    [niokuri_fax]     TEXT,
    [niokuriadr1_knj] TEXT,
    [niokuriadr2_knj] TEXT,
    [niokuriadr3_knj] TEXT,
    [niokuriadr_jis]  TEXT,
    [toroku_ymd]      TEXT,
    [koshin_ymd]      TEXT
);

CREATE TABLE [emktodsaki] (
    [comkyk_cd]      TEXT,
    [combmn_cd]      TEXT,
    [todoke_cd]      TEXT,
    [todokenm1_knj]  TEXT,
    [todokenm2_knj]  TEXT,
    [todoke_zip]     TEXT,
    [todoke_tel]     TEXT,
    [todoke_intel]   TEXT,
    [todoke_fax]     TEXT,
    [todokeadr1_knj] TEXT,
    [todokeadr2_knj] TEXT,
    [todokeadr3_knj] TEXT,
    [todokeadr_jis]  TEXT,
    [kiji1]          TEXT,
    [kiji2]          TEXT,
    [chui_cd]        TEXT,
    [comhaiso_no]    TEXT,
    [iso_kai]        TEXT,
    [iso_kyori]      TEXT,
    [hikitori_kbn]   TEXT,
    [toroku_ymd]     TEXT,
    [koshin_ymd]     TEXT
);

CREATE TABLE [emktodsakigroup] (
    [comkyk_cd]        TEXT,
    [combmn_cd]        TEXT,
    [todoke_group_cod] TEXT,
    [todoke_group_knj] TEXT,
    [todoke_cd]        TEXT,
    [toroku_ymd]       TEXT,
    [koshin_ymd]       TEXT
);
