-- YD0431 経費伝票入力: the tables the screen reads and writes.
CREATE TABLE IF NOT EXISTS M_TENPO (          -- 部署
    KAISYA integer NOT NULL,
    CD     integer NOT NULL,
    NM     varchar(40) NOT NULL,
    PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE IF NOT EXISTS M_TANTO (          -- 担当者
    KAISYA   integer NOT NULL,
    CD       bigint NOT NULL,
    NM       varchar(40) NOT NULL,
    PASSWORD integer NOT NULL DEFAULT 0,      -- 0 : なし
    LEVEL    integer NOT NULL DEFAULT 0,
    PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE IF NOT EXISTS M_SONOTA (         -- その他名称 (KIND 51 : 経費科目)
    KAISYA integer NOT NULL,
    KIND   integer NOT NULL,
    CD     integer NOT NULL,
    NM     varchar(40) NOT NULL,
    PRIMARY KEY (KAISYA, KIND, CD)
);

CREATE TABLE IF NOT EXISTS IDOTZ (            -- 伝票明細
    KAISYA    integer NOT NULL,
    S_DATE    integer NOT NULL,               -- 処理日付 yyyymmdd
    TENPO     integer NOT NULL,
    KUBN      integer NOT NULL,               -- 伝票区分
    DENP      integer NOT NULL,               -- 伝票番号
    SEQ       integer NOT NULL,
    GYO       integer NOT NULL,               -- 行
    ATEN      integer NOT NULL,
    DDATE     integer NOT NULL,               -- 伝票日付 yyyymmdd
    FRKUBN    integer NOT NULL,               -- 科目
    KOSU      numeric(12, 2) NOT NULL,
    UKIN      numeric(14, 2) NOT NULL,
    UKEI      numeric(16, 2) NOT NULL,
    TANTO     bigint NOT NULL,
    MEMO      varchar(100) NOT NULL,
    TNMTNO    integer NOT NULL,               -- 端末
    UPD_TANTO bigint NOT NULL,
    PGMID     varchar(20) NOT NULL,
    PRIMARY KEY (KAISYA, S_DATE, TENPO, KUBN, DENP, SEQ, GYO)
);
