-- The exam database (app_data/ksdb.mdb, an SQLite file): the tables and views the pages use.
create table tb_option (id integer primary key, ftpHost text, ftpPort integer, ftpUid text, ftpPwd text,
  kssm text, webLoginPwd text, isAutoBindIP bit);
create table tb_kc (kcID integer primary key, kcName text);
create table tb_ksj (ksjID integer primary key, ksjName text, kcID integer, ksjXz text,
  xztCount integer, xztIsRnd bit, dxtCount integer, dxtIsRnd bit, pdtCount integer, pdtIsRnd bit,
  tktCount integer, tktIsRnd bit, cztCount integer, cztIsRnd bit);
create table tb_kscc (ksccID integer primary key, ksccName text, ksjID integer, beginTime datetime,
  minutes integer, isActive bit);
create table tb_stu (stuID integer primary key, stuKsNo text, stuName text, stuPhoto text default '');
create table tb_ksCcToStu (ksccID integer, stuID integer, isFinished bit default 0, lockIP text default '',
  loginIP text default '', loginHost text default '', primary key (ksccID, stuID));

-- Questions of a paper; xztAnswers and dxtAnswers hold the options joined by "|@|", the first is code 1.
-- rigAnswer is in the form the student's answer is stored in; tkt: the accepted answers joined by "|@|".
create table tb_xzt (xztID integer primary key, ksjID integer, xztQuestion text, xztAnswers text,
  rigAnswer integer, fpoints real);
create table tb_dxt (dxtID integer primary key, ksjID integer, dxtQuestion text, dxtAnswers text,
  rigAnswer text, fpoints real);
create table tb_pdt (pdtID integer primary key, ksjID integer, pdtQuestion text, rigAnswer integer, fpoints real);
create table tb_tkt (tktID integer primary key, ksjID integer, tktQuestion text, rigAnswer text, fpoints real);
create table tb_czt (cztID integer primary key, ksjID integer, cztQuestion text, cztScPath text, fpoints real);

-- A student's candidate questions in a session; confirm.aspx sets isActive on those drawn into the paper.
create table tb_stuToXzt (stuID integer, ksCcID integer, xztID integer, paixu integer, isActive bit default 0,
  stuAnswer integer default 0, primary key (stuID, ksCcID, xztID));
create table tb_stuToDxt (stuID integer, ksCcID integer, dxtID integer, paixu integer, isActive bit default 0,
  stuAnswer text default '0', primary key (stuID, ksCcID, dxtID));
create table tb_stuToPdt (stuID integer, ksCcID integer, pdtID integer, paixu integer, isActive bit default 0,
  stuAnswer integer default 0, primary key (stuID, ksCcID, pdtID));
create table tb_stuToTkt (stuID integer, ksCcID integer, tktID integer, paixu integer, isActive bit default 0,
  stuAnswer text default '', primary key (stuID, ksCcID, tktID));
create table tb_stuToCzt (stuID integer, ksCcID integer, cztID integer, paixu integer, isActive bit default 0,
  points real default 0, primary key (stuID, ksCcID, cztID));

create view viw_ksCc as select c.ksccID, c.ksccName, c.ksjID, j.ksjName, j.ksjXz, k.kcName, c.beginTime,
  c.minutes, c.isActive
  from tb_kscc c join tb_ksj j on j.ksjID = c.ksjID join tb_kc k on k.kcID = j.kcID;
create view viw_KsCcToStu as select t.ksccID, t.stuID, s.stuKsNo, s.stuName, s.stuPhoto, t.isFinished,
  t.lockIP, t.loginIP, t.loginHost, c.ksccName, c.ksjID, c.ksjName, c.ksjXz, c.kcName, c.beginTime,
  c.minutes, c.isActive
  from tb_ksCcToStu t join tb_stu s on s.stuID = t.stuID join viw_ksCc c on c.ksccID = t.ksccID;
create view viw_ksjToCzt as select ksjID, cztID, cztScPath from tb_czt;

-- points: what the answer earns, worked out against rigAnswer; operation questions keep their stored points.
create view viw_stuToXzt as select s.stuID, s.ksCcID, s.isActive, s.paixu as pxu, s.stuAnswer, q.xztID,
  q.xztQuestion, q.xztAnswers, q.rigAnswer, q.fpoints,
  case when s.stuAnswer = q.rigAnswer then q.fpoints else 0.0 end as points
  from tb_stuToXzt s join tb_xzt q on q.xztID = s.xztID;
create view viw_stuToDxt as select s.stuID, s.ksCcID, s.isActive, s.paixu as pxu, s.stuAnswer, q.dxtID,
  q.dxtQuestion, q.dxtAnswers, q.rigAnswer, q.fpoints,
  case when s.stuAnswer = q.rigAnswer then q.fpoints else 0.0 end as points
  from tb_stuToDxt s join tb_dxt q on q.dxtID = s.dxtID;
create view viw_stuToPdt as select s.stuID, s.ksCcID, s.isActive, s.paixu as pxu, s.stuAnswer, q.pdtID,
  q.pdtQuestion, q.rigAnswer, q.fpoints,
  case when s.stuAnswer = q.rigAnswer then q.fpoints else 0.0 end as points
  from tb_stuToPdt s join tb_pdt q on q.pdtID = s.pdtID;
create view viw_stuToTkt as select s.stuID, s.ksCcID, s.isActive, s.paixu as pxu, s.stuAnswer, q.tktID,
  q.tktQuestion, q.rigAnswer, q.fpoints,
  case when trim(s.stuAnswer) <> '' and instr('|@|' || q.rigAnswer || '|@|', '|@|' || trim(s.stuAnswer) || '|@|') > 0
  then q.fpoints else 0.0 end as points
  from tb_stuToTkt s join tb_tkt q on q.tktID = s.tktID;
create view viw_stuToCzt as select s.stuID, s.ksCcID, s.isActive, s.paixu as pxu, q.cztID, q.cztQuestion,
  q.cztScPath, q.fpoints, s.points
  from tb_stuToCzt s join tb_czt q on q.cztID = s.cztID;
