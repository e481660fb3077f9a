-- SK5009 移動・ﾌｫﾛｰ・配分表印字: the tables the program reads and writes (PostgreSQL)
CREATE TABLE IF NOT EXISTS msg (no integer PRIMARY KEY, msg varchar(200) NOT NULL);
CREATE TABLE IF NOT EXISTS systm (kaisya integer PRIMARY KEY, hajime integer NOT NULL, sime integer NOT NULL);
CREATE TABLE IF NOT EXISTS sname (kaisya integer, main integer, sub bigint, nm varchar(60) NOT NULL, PRIMARY KEY (kaisya, main, sub));
CREATE TABLE IF NOT EXISTS tenpo (kaisya integer, cd integer, nm varchar(60) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE IF NOT EXISTS bumon (kaisya integer, cd integer, nm varchar(60) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE IF NOT EXISTS tanto (kaisya integer, cd bigint, nm varchar(60) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE IF NOT EXISTS syohn (kaisya integer, tenpo integer, cd bigint, nm varchar(60) NOT NULL,
    maker integer NOT NULL DEFAULT 0, bumon integer NOT NULL DEFAULT 0, PRIMARY KEY (kaisya, tenpo, cd));
-- 分配: bflag 1 発注 2 仕入 3 ﾌｫﾛｰ 4 在庫; prdate 0 until printed
CREATE TABLE IF NOT EXISTS bunpai (kaisya integer NOT NULL, bflag integer NOT NULL, sdate integer NOT NULL,
    denp integer NOT NULL, tenpo integer NOT NULL, hinban varchar(20) NOT NULL DEFAULT '', jan bigint NOT NULL DEFAULT 0,
    sizeno integer NOT NULL DEFAULT 0, colono integer NOT NULL DEFAULT 0, outtenpo integer NOT NULL DEFAULT 0,
    kosu integer NOT NULL DEFAULT 0, prdate integer NOT NULL DEFAULT 0, tnmtno integer NOT NULL DEFAULT 0,
    pgmid varchar(10) NOT NULL DEFAULT '');
