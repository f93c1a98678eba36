-- Stand-in for the company's Oracle schema (only what MT1052 reads).
CREATE TABLE msg (msg_no int PRIMARY KEY, msg text);
CREATE TABLE systm (kaisya int PRIMARY KEY, hajime int, sime int);
CREATE TABLE tenpo (kaisya int, tenpo int, name text, PRIMARY KEY (kaisya, tenpo));
CREATE TABLE sname (kaisya int, main int, sub bigint, nm text, PRIMARY KEY (kaisya, main, sub));
CREATE TABLE kmf (kaisya int, kyaku bigint, chiku int, touroku int, PRIMARY KEY (kaisya, kyaku));
CREATE TABLE urtzm (uriymd int, tenpo int, regno int, denno bigint, chiku int, dbnri int, bunri int,
  bumon int, siire int, maker bigint, class int, syohn bigint, tanto int, tokui bigint, itaku int,
  kosu numeric, urkei numeric);
CREATE INDEX urtzm_idx_1 ON urtzm (uriymd, tenpo);
CREATE SEQUENCE print_seq;
