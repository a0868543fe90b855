-- H1239MT 品目マスタメンテナンス: 担当者・売上部門・品目の表と、最初の起動に要る行
CREATE TABLE IF NOT EXISTS tanto (
    kaisya   integer NOT NULL,
    cd       bigint NOT NULL,
    nm       varchar(20) NOT NULL,
    password integer NOT NULL DEFAULT 0,
    level    integer NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, cd)
);
CREATE TABLE IF NOT EXISTS ubumon (
    kaisya integer NOT NULL,
    cd     integer NOT NULL,
    nm     varchar(20) NOT NULL,
    PRIMARY KEY (kaisya, cd)
);
CREATE TABLE IF NOT EXISTS hinmoku (
    kaisya  integer NOT NULL,
    cd      integer NOT NULL,
    nm      varchar(40) NOT NULL DEFAULT '',
    grup    integer NOT NULL DEFAULT 0,
    kana    varchar(30) NOT NULL DEFAULT '',
    ubumon  integer NOT NULL DEFAULT 0,
    setdate integer NOT NULL DEFAULT 0,
    hendate integer NOT NULL DEFAULT 0,
    kosdate integer NOT NULL DEFAULT 0,
    kostime integer NOT NULL DEFAULT 0,
    tnmtno  integer NOT NULL DEFAULT 0,
    tanto   bigint NOT NULL DEFAULT 0,
    pgmid   varchar(10) NOT NULL DEFAULT '',
    PRIMARY KEY (kaisya, cd)
);
INSERT INTO tanto (kaisya, cd, nm, password, level) VALUES (1, 1, '山田　太郎', 0, 1) ON CONFLICT DO NOTHING;
INSERT INTO ubumon (kaisya, cd, nm) VALUES (1, 1, '食品'), (1, 2, '衣料'), (1, 3, '住居') ON CONFLICT DO NOTHING;
