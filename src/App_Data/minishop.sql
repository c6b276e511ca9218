-- minishop's database: schema and sample data. site.sh makes App_Data/minishop.db from it with sqlite3.
-- Passwords are stored as FormsAuthentication's MD5 (uppercase hex): admin/admin, clerk/clerk, zhangsan/123456.
CREATE TABLE tab_admininfo (sname varchar(50), spwd varchar(50), spro integer);
CREATE TABLE tab_pkinds (id integer PRIMARY KEY, pkinds varchar(50));
CREATE TABLE tab_pinfo (id integer PRIMARY KEY, pname varchar(50), pkinds varchar(50), price real, lprice real, pcount integer, pimg varchar(100), pmsg text);
CREATE TABLE tab_userinfo (id integer PRIMARY KEY, uname varchar(50), upwd varchar(50), address varchar(100));
CREATE TABLE tab_salerecord (id integer PRIMARY KEY, pid integer, uid integer, sdate datetime, pcount integer DEFAULT 1, lid varchar(20), state integer, yn integer);
CREATE TABLE tab_salelist (id integer PRIMARY KEY, uid integer, listid varchar(20), sdate datetime, lstate varchar(20), mcount real);

INSERT INTO tab_admininfo VALUES ('admin', '21232F297A57A5A743894A0E4A801FC3', 1);
INSERT INTO tab_admininfo VALUES ('clerk', '34776981FA47AA6CF3F2915D11BAE051', 3);
INSERT INTO tab_pkinds VALUES (1, '图书');
INSERT INTO tab_pkinds VALUES (2, '文具');
INSERT INTO tab_pinfo VALUES (1, '数据库原理', '图书', 39, 29.9, 100, '\images\noimges.jpg', '数据库系统的基本原理');
INSERT INTO tab_pinfo VALUES (2, '程序设计教程', '图书', 45, 36, 80, '\images\noimges.jpg', '从入门到实践');
INSERT INTO tab_pinfo VALUES (3, '钢笔', '文具', 25, 19.9, 200, '\images\noimges.jpg', '书写流畅');
INSERT INTO tab_pinfo VALUES (4, '笔记本', '文具', 8, 6.5, 500, '\images\noimges.jpg', '方格内页');
INSERT INTO tab_pinfo VALUES (5, '铅笔', '文具', 2, 1.5, 1000, '\images\noimges.jpg', '2B 铅笔');
INSERT INTO tab_userinfo VALUES (1, 'zhangsan', 'E10ADC3949BA59ABBE56E057F20F883E', '北京市海淀区学院路1号');
INSERT INTO tab_salelist VALUES (1, 1, '202608010001', '2026-08-01 10:00:00', '未处理', 59.8);
INSERT INTO tab_salerecord VALUES (1, 1, 1, '2026-08-01 10:00:00', 2, '202608010001', 1, NULL);
INSERT INTO tab_salelist VALUES (2, 1, '202608020002', '2026-08-02 15:30:00', '已发货', 19.9);
INSERT INTO tab_salerecord VALUES (2, 3, 1, '2026-08-02 15:30:00', 1, '202608020002', 1, NULL);
