-- Sample data: the settings (admin password: admin), one course and paper, two sessions (the first
-- open, starting when this file is loaded), three students, and each student's candidate questions.
insert into tb_option values (1, '127.0.0.1', 21, 'ks', 'ks',
  '1、请核对屏幕上的准考证号和姓名。' || char(13, 10) || '2、考试时间到时系统自动交卷。' || char(13, 10) ||
  '3、操作题的文件在考生文件夹中，完成后请保存。', 'admin', 0);
insert into tb_kc values (1, '计算机应用基础');
-- Single choice: 2 of 3 at random; multiple choice: 1 of 2 in order; true/false: 2 of 3 at random;
-- fill-in: 1 of 2 in order; operation: 1 of 1.
insert into tb_ksj values (1, '计算机应用基础期末试卷', 1, '正考', 2, 1, 1, 0, 2, 1, 1, 0, 1, 0);
insert into tb_kscc values (1, '期末考试第一场', 1, datetime('now', 'localtime'), 90, 1),
  (2, '期末考试第二场', 1, datetime('now', 'localtime', '+1 day'), 90, 0);
insert into tb_stu (stuID, stuKsNo, stuName) values (1, '20260001', '张三'), (2, '20260002', '李四'),
  (3, '20260003', '王五');
insert into tb_ksCcToStu (ksccID, stuID) values (1, 1), (1, 2), (2, 1), (2, 3);

insert into tb_xzt values (1, 1, '计算机中存储数据的最小单位是（ ）。', '位|@|字节|@|字|@|双字', 1, 2),
  (2, 1, 'CPU 的中文名称是（ ）。', '中央处理器|@|存储器|@|控制器|@|运算器', 1, 2),
  (3, 1, '下列属于输入设备的是（ ）。', '显示器|@|打印机|@|键盘|@|音箱', 3, 2);
insert into tb_dxt values (1, 1, '下列属于操作系统的有（ ）。', 'Windows|@|Linux|@|Word|@|Excel', '1|2', 4),
  (2, 1, '下列属于存储设备的有（ ）。', '硬盘|@|U盘|@|鼠标|@|光盘', '1|2|4', 4);
insert into tb_pdt values (1, 1, '1KB 等于 1024 字节。', 1, 2), (2, 1, '关机时可以直接切断电源。', 2, 2),
  (3, 1, '鼠标是输出设备。', 2, 2);
insert into tb_tkt values (1, 1, '在 Word 中保存文档的快捷键是 Ctrl+____。', 'S|@|s', 3),
  (2, 1, '计算机病毒是一种____。', '程序|@|计算机程序', 3);
insert into tb_czt values (1, 1, '<p>打开考生文件夹中的 word1.doc，把标题设为黑体二号，保存后关闭。</p>', 'czt/1', 10);

insert into tb_stuToXzt (stuID, ksCcID, xztID, paixu) select t.stuID, t.ksccID, q.xztID, q.xztID
  from tb_ksCcToStu t join tb_kscc c on c.ksccID = t.ksccID join tb_xzt q on q.ksjID = c.ksjID;
insert into tb_stuToDxt (stuID, ksCcID, dxtID, paixu) select t.stuID, t.ksccID, q.dxtID, q.dxtID
  from tb_ksCcToStu t join tb_kscc c on c.ksccID = t.ksccID join tb_dxt q on q.ksjID = c.ksjID;
insert into tb_stuToPdt (stuID, ksCcID, pdtID, paixu) select t.stuID, t.ksccID, q.pdtID, q.pdtID
  from tb_ksCcToStu t join tb_kscc c on c.ksccID = t.ksccID join tb_pdt q on q.ksjID = c.ksjID;
insert into tb_stuToTkt (stuID, ksCcID, tktID, paixu) select t.stuID, t.ksccID, q.tktID, q.tktID
  from tb_ksCcToStu t join tb_kscc c on c.ksccID = t.ksccID join tb_tkt q on q.ksjID = c.ksjID;
insert into tb_stuToCzt (stuID, ksCcID, cztID, paixu) select t.stuID, t.ksccID, q.cztID, q.cztID
  from tb_ksCcToStu t join tb_kscc c on c.ksccID = t.ksccID join tb_czt q on q.ksjID = c.ksjID;
