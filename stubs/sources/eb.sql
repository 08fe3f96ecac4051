-- Stand-in schema for the EB source program's database (db\rdbehs1.mdb), which can't be had.

CREATE TABLE [gb_donyu] (
    [torihikiteisi_kbn] TEXT
);

CREATE TABLE [gb_donyukokyaku] (
    [ehk_cod]            TEXT,
    [ehb_cod]            TEXT,
    [cstm_nm_knj]        TEXT,
    [cstm_nm_kna]        TEXT,
    [bumonnm_knj]        TEXT,
    [zip]                TEXT,
    [cstm_adr_cod_pref]  TEXT,
    [cstm_adr_pref]      TEXT,
    [cstm_adr_cod_hojo]  TEXT,
    [cstm_adr_cod_chome] TEXT,
    [cstm_adr_cod_ban]   TEXT,
    [cstm_adr_go]        TEXT,
    [cstm_adr_bill_knj]  TEXT,
    [tel]                TEXT,
    [unchin_kanri_kbn]   TEXT
);

CREATE TABLE [mbKiji] (
    [kiji_cod]    TEXT,
    [kiji_nm]     TEXT,
    [default_flg] TEXT,
    [regist_ymd]  TEXT,
    [update_ymd]  TEXT
);

CREATE TABLE [mbHinmei] (
    [hinmei_cod]  TEXT,
    [hinmei_nm]   TEXT,
    [kiji_cod]    TEXT,
    [size_kbn]    TEXT,
    [kensaku_nm]  TEXT,
    [default_flg] TEXT,
    [sina_suryo]  INTEGER,
    [regist_ymd]  TEXT,
    [update_ymd]  TEXT
);

CREATE TABLE [mbTantou] (
    [tantou_cod] TEXT,
    [tantou_nm]  TEXT,
    [tantou_tel] TEXT
);

CREATE TABLE [mbNiokuri] (
    [clnt_seq]        TEXT,
    [clnt_cod]        TEXT,
    [clnt_nm]         TEXT,
    [clnt_tel]        TEXT,
    [clnt_pos]        TEXT,
    [clntken_cod]     TEXT,
    [clntsiku_cod]    TEXT,
    [clnthojo_cod]    TEXT,
    [clntchome_cod]   TEXT,
    [clntken_name]    TEXT,
    [clntsiku_name]   TEXT,
    [clnthojo_name]   TEXT,
    [clntchome_name]  TEXT,
    [clntbanti_num]   TEXT,
    [clntgou_num]     TEXT,
    [clnttatenm_knj]  TEXT,
    [clntbumonnm_knj] TEXT,
    [clntheya_no]     TEXT,
    [tantou_cod]      TEXT,
    [default_flg]     TEXT,
    [regist_ymd]      TEXT,
    [update_ymd]      TEXT
);

CREATE TABLE [mbOtodoke] (
    [ship_seq]        TEXT,
    [ship_cod]        TEXT,
    [ship_nm]         TEXT,
    [ship_tel]        TEXT,
    [ship_pos]        TEXT,
    [shipken_cod]     TEXT,
    [shipsiku_cod]    TEXT,
    [shiphojo_cod]    TEXT,
    [shipchome_cod]   TEXT,
    [shipken_name]    TEXT,
    [shipsiku_name]   TEXT,
    [shiphojo_name]   TEXT,
    [shipchome_name]  TEXT,
    [shipbanti_num]   TEXT,
    [shipgou_num]     TEXT,
    [shiptatenm_knj]  TEXT,
    [shipbumonnm_knj] TEXT,
    [shipheya_no]     TEXT,
    [shipmail_add]    TEXT,
    [regist_ymd]      TEXT,
    [update_ymd]      TEXT
);

CREATE TABLE [mbGroup] (
    [group_cod]  TEXT,
    [group_nm]   TEXT,
    [regist_ymd] TEXT,
    [update_ymd] TEXT
);

CREATE TABLE [mbGroupMeisai] (
    [group_cod]           TEXT,
    [groupmeisai_seq]     TEXT,
    [groupmeisai_sub_seq] TEXT,
    [ship_seq]            TEXT,
    [clnt_seq]            TEXT
);
