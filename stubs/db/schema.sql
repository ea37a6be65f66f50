-- Stand-in for the suite's Oracle tables (PostgreSQL on localhost).
SET client_min_messages = warning;
DROP TABLE IF EXISTS systm, msgm, tenpom, bumonm, makerm, seasonm, urtzm;

CREATE TABLE systm (kaisya_cd integer PRIMARY KEY, hajime integer NOT NULL, sime integer NOT NULL);
CREATE TABLE msgm (msg_cd1 integer, msg_cd2 integer, msg varchar(200) NOT NULL, PRIMARY KEY (msg_cd1, msg_cd2));
CREATE TABLE tenpom (tenpo_cd integer PRIMARY KEY, tenpo_nm varchar(40) NOT NULL);
CREATE TABLE bumonm (bumon_cd integer PRIMARY KEY, bumon_nm varchar(40) NOT NULL);
CREATE TABLE makerm (maker_cd integer PRIMARY KEY, maker_nm varchar(40) NOT NULL);
CREATE TABLE seasonm (season_cd integer PRIMARY KEY, season_nm varchar(40) NOT NULL);
-- 売上・在庫明細: kbn 1=棚卸 7-10=入荷 11=出荷 51=売上
CREATE TABLE urtzm (
    hizuke integer NOT NULL, tenpo_cd integer NOT NULL, bumon_cd integer NOT NULL,
    siire_cd integer NOT NULL DEFAULT 0, maker_cd integer NOT NULL DEFAULT 0, season_cd integer NOT NULL DEFAULT 0,
    店頭投入日 integer NOT NULL DEFAULT 0, kbn integer NOT NULL,
    ukei numeric(13) NOT NULL DEFAULT 0, urkei numeric(13) NOT NULL DEFAULT 0);
CREATE INDEX urtzm_idx_3 ON urtzm (hizuke, tenpo_cd, bumon_cd);
