create table SYS_XZQ (xzqmc varchar(6), xzqjc nvarchar(50))
GO
insert into SYS_XZQ values ('500000','重庆市'),('500101','万州区'),('500102','涪陵区')
GO
create table zzjg (chrzzjgbm varchar(20) primary key, chrgsjgbm varchar(20), chrqc nvarchar(100), chrdwcs varchar(2), bmjc nvarchar(50), chrssqx varchar(6))
GO
insert into zzjg values ('500000','500000','重庆市工商局','1','市局','500000'),
('500101','500101','万州区工商分局','1','万州分局','500101'),
('500102','500102','涪陵区工商分局','1','涪陵分局','500102'),
('50010101','50010101','万州区第一工商所','3','万州一所','500101'),
('50010102','50010102','万州区第二工商所','3','万州二所','500101'),
('50010201','50010201','涪陵区第一工商所','3','涪陵一所','500102')
GO
create table gzry (chryhm varchar(50) primary key, chrname nvarchar(50), chrzzjgbm varchar(20))
GO
insert into gzry values ('admin','市局管理员','500000'),('qxuser','万州所用户','50010101'),('staff','涪陵所职员','50010201')
GO
create table sys_sspq (pqbm varchar(20) primary key, pqmc nvarchar(50), gss varchar(20))
GO
insert into sys_sspq values ('5001010101','万州一所一片区','50010101'),('5001010102','万州一所二片区','50010101'),
('5001010201','万州二所一片区','50010102'),('5001020101','涪陵一所一片区','50010201')
GO
create table sys_bm (BMID varchar(20) primary key, BMMC nvarchar(50))
GO
insert into sys_bm values ('500000','重庆市工商局'),('500101','万州区工商分局'),('500102','涪陵区工商分局')
GO
create table qxip (qxid varchar(6) primary key, qxip varchar(50))
GO
insert into qxip values ('500000','127.0.0.1'),('500101','127.0.0.1'),('500102','127.0.0.1')
GO
create table xtpz (chrcsdm varchar(50) primary key, Chrcssm varchar(100), Chrcsz varchar(100))
GO
insert into xtpz values ('JZconn','127.0.0.1','127.0.0.1'),('DataCenterIP','127.0.0.1','127.0.0.1')
GO
create table UD_FGDJ_JBXX (FGDJID varchar(20) primary key, NBXH varchar(20), ZTLX nvarchar(10), chrssqx varchar(6), SFJLDZZ char(1), DZZSJBZ char(1))
GO
insert into UD_FGDJ_JBXX values ('FG001','NB001','内资','500101','Y','N'),('FG002','NB002','外资','500101','N','Y'),('FG003','NB003','个体','500102','N','N')
GO
create table UD_ZTINFO (NBXH varchar(20) primary key, chrssqx varchar(6), ztlx nvarchar(10))
GO
insert into UD_ZTINFO values ('NB001','500101','内资'),('NB002','500101','外资'),('NB003','500102','个体'),
('NB004','500101','内资'),('NB005','500101','外资'),('NB006','500102','个体')
GO
create table UD_Grant_DETAIL (U_HLBH varchar(20), U_UserID varchar(50))
GO
insert into UD_Grant_DETAIL values ('0101','admin')
GO
create table sys_spjg_sxh (chrssqx varchar(6) primary key, lsh int)
GO
insert into sys_spjg_sxh values ('500101',42),('500102',1)
GO
create table sys_lsh (lshlx varchar(20) primary key, lsh int)
GO
insert into sys_lsh values ('QY',1000),('GT',2000)
GO
create procedure prcGetAllLsh @lshLX varchar(20) as
update sys_lsh set lsh=lsh+1 where lshlx=@lshLX;
select lsh from sys_lsh where lshlx=@lshLX
GO
create table sys_pzqh (nType varchar(10) primary key, pzmc nvarchar(50))
GO
insert into sys_pzqh values ('1','营业执照'),('2','名称预先核准通知书')
GO
create procedure prcGetPzqh @nType varchar(10) as
select pzmc from sys_pzqh where nType=@nType
GO
create table sys_zjlx (zjbm varchar(10) primary key, zjmc nvarchar(50))
GO
insert into sys_zjlx values ('1','身份证'),('2','护照')
GO
create table sys_gb_mz (SZDM varchar(10) primary key, MZMC nvarchar(50))
GO
insert into sys_gb_mz values ('01','汉族'),('02','蒙古族')
GO
create table sys_qylx_dj (qylxbm varchar(10) primary key, qylxmc nvarchar(50), bz nvarchar(50))
GO
insert into sys_qylx_dj values ('1110','有限责任公司 ','(国有独资)'),('1200','股份有限公司','')
GO
create table sys_mc (mzid varchar(10) primary key, mzmc nvarchar(50))
GO
insert into sys_mc values ('01','汉族'),('02','蒙古族')
GO
create table sys_djgl_zw (spzwbm varchar(10) primary key, zwmc nvarchar(50))
GO
insert into sys_djgl_zw values ('01','董事长'),('02','经理')
GO
create table ud_hydm (u_hydm varchar(10) primary key, u_hymc nvarchar(100))
GO
insert into ud_hydm values ('A01','农业'),('F52','零售业')
GO
create table sys_spjg_spfl (SPBM varchar(10) primary key, SPZL nvarchar(50))
GO
insert into sys_spjg_spfl values ('01','食品流通'),('02','餐饮服务')
GO
create table sys_pymb (HZ nvarchar(1), PY varchar(20), PYH varchar(20))
GO
insert into sys_pymb values ('重','zhong','Z'),('重','chong','C'),('庆','qing','Q'),('天','tian','T')
GO
create table SH_QYBASE_MCQQB (qymc nvarchar(100), hztzs varchar(10), u_ztbm varchar(10))
GO
insert into SH_QYBASE_MCQQB values ('重庆天宇商贸有限公司',null,'10'),('重庆星光贸易有限公司','01','10')
GO
create table ud_qybase_ybhshsqr (shid varchar(20) primary key, sqrid varchar(20))
GO
insert into ud_qybase_ybhshsqr values ('SH001','SQR001')
GO
create table ud_hmrz (hmqqlsh varchar(20) primary key, hmbz varchar(10))
GO
insert into ud_hmrz values ('HM001','0101')
GO
create table UD_FGDJ_YJDZZMX (xh int, dzzmc nvarchar(100), qymc nvarchar(100), ztlx nvarchar(10), sffrdw char(1), sfdw char(1), sfdzz char(1), sfdzb char(1), sfddzj char(1), sflhzj char(1), zjsj varchar(10), dzzsjxm nvarchar(20), bz nvarchar(100), chrssqx varchar(6), chrzzjg varchar(20), chrsspq varchar(20))
GO
insert into UD_FGDJ_YJDZZMX values (1,'天宇商贸党支部','重庆天宇商贸有限公司','内资','Y','N','N','Y','Y','N','2020-05-01','张明','','500101','50010101','5001010101'),
(2,'星光贸易党支部','重庆星光贸易有限公司','内资','Y','N','N','Y','Y','N','2021-03-15','李华','','500101','50010101','5001010102'),
(3,'万达物流党总支','重庆万达物流有限公司','外资','Y','N','Y','N','Y','N','2019-07-01','王强','','500101','50010102','5001010201'),
(4,'涪陵榨菜党委','重庆涪陵食品有限公司','内资','Y','Y','N','N','Y','N','2018-10-20','赵刚','','500102','50010201','5001020101')
GO
create table ud_fgdj_yjswj (xh int, qymc nvarchar(100), ztlx nvarchar(10), zch varchar(20), clrq varchar(10), zsdyrs int, bz nvarchar(100), chrssqx varchar(6), chrzzjg varchar(20), chrsspq varchar(20))
GO
insert into ud_fgdj_yjswj values (1,'重庆天宇商贸有限公司','内资','500101000000001','2015-01-10',3,'','500101','50010101','5001010101'),
(2,'重庆星光贸易有限公司','内资','500101000000002','2016-02-11',4,'','500101','50010101','5001010102'),
(3,'重庆万达物流有限公司','外资','500101000000003','2017-03-12',5,'','500101','50010102','5001010201'),
(4,'重庆涪陵食品有限公司','内资','500102000000004','2014-04-13',6,'','500102','50010201','5001020101')
GO
create table UD_FGDJ_GMYSFGYZQYMX (jjztmc nvarchar(100), jjztlx nvarchar(10), zch varchar(20), clrq varchar(10), sfzjdzz char(1), zsdyrs int, bz nvarchar(100), chrssqx varchar(6), chrzzjg varchar(20), chrsspq varchar(20))
GO
insert into UD_FGDJ_GMYSFGYZQYMX values ('重庆天宇商贸有限公司','内资','500101000000001','2015-01-10','Y',3,'','500101','50010101','5001010101'),
('重庆星光贸易有限公司','内资','500101000000002','2016-02-11','N',4,'','500101','50010101','5001010102'),
('重庆万达物流有限公司','外资','500101000000003','2017-03-12','Y',5,'','500101','50010102','5001010201'),
('重庆涪陵食品有限公司','内资','500102000000004','2014-04-13','Y',6,'','500102','50010201','5001020101')
GO
create table UD_FGDJ_GMYXFGYZQYMX (xh int, jjztmc nvarchar(100), jjztlx nvarchar(10), zch varchar(20), clrq varchar(10), sfzjdzz char(1), zsdyrs int, bz nvarchar(100), chrssqx varchar(6), chrzzjg varchar(20), chrsspq varchar(20))
GO
insert into UD_FGDJ_GMYXFGYZQYMX values (1,'重庆天宇商贸有限公司','内资','500101000000001','2015-01-10','Y',3,'','500101','50010101','5001010101'),
(2,'重庆星光贸易有限公司','内资','500101000000002','2016-02-11','N',4,'','500101','50010101','5001010102'),
(3,'重庆万达物流有限公司','外资','500101000000003','2017-03-12','Y',5,'','500101','50010102','5001010201'),
(4,'重庆涪陵食品有限公司','内资','500102000000004','2014-04-13','Y',6,'','500102','50010201','5001020101')
GO
create table ud_fgdj_ydyjjzztjmx (xh int, qymc nvarchar(100), ztlx nvarchar(10), zch varchar(20), clrq varchar(10), sfyjldzz char(1), zsdyrs int, bz nvarchar(100), chrssqx varchar(6), chrzzjg varchar(20), chrsspq varchar(20))
GO
insert into ud_fgdj_ydyjjzztjmx values (1,'重庆天宇商贸有限公司','内资','500101000000001','2015-01-10','Y',3,'','500101','50010101','5001010101'),
(2,'重庆星光贸易有限公司','内资','500101000000002','2016-02-11','N',4,'','500101','50010101','5001010102'),
(3,'重庆万达物流有限公司','外资','500101000000003','2017-03-12','Y',5,'','500101','50010102','5001010201'),
(4,'重庆涪陵食品有限公司','内资','500102000000004','2014-04-13','Y',6,'','500102','50010201','5001020101')
GO
create table UD_FGDJ_YJDZZJJZZMX (qymc nvarchar(100), dzzmc nvarchar(100), ztlx nvarchar(10), sfdw char(1), sfdzz char(1), sfdzb char(1), sfddzj char(1), sflhzj char(1), sfqtzj char(1), zjsj varchar(10), dzzsjxm nvarchar(20), bz nvarchar(100), chrssqx varchar(6), chrzzjg varchar(20), chrsspq varchar(20))
GO
insert into UD_FGDJ_YJDZZJJZZMX values ('重庆天宇商贸有限公司','天宇商贸党支部','内资','N','N','Y','Y','N','N','2020-05-01','张明','','500101','50010101','5001010101'),
('重庆星光贸易有限公司','星光贸易党支部','内资','N','N','Y','Y','N','N','2021-03-15','李华','','500101','50010101','5001010102'),
('重庆万达物流有限公司','万达物流党总支','外资','N','Y','N','Y','N','N','2019-07-01','王强','','500101','50010102','5001010201'),
('重庆涪陵食品有限公司','涪陵榨菜党委','内资','Y','N','N','Y','N','N','2018-10-20','赵刚','','500102','50010201','5001020101')
GO
create table UD_FGDJ_FGJJDZZ (dzzmc nvarchar(100), dzzjz varchar(10), DZZZJLX varchar(10), zjsj varchar(10), dzzsjxm nvarchar(20), jrzw nvarchar(50), chrssqx varchar(6), chrzzjg varchar(20), chrsspq varchar(20))
GO
insert into UD_FGDJ_FGJJDZZ values ('天宇商贸党支部','DZB','DDZJ','2020-05-01','张明','总经理','500101','50010101','5001010101'),
('星光贸易党支部','DZB','LHZJ','2021-03-15','李华','副经理','500101','50010101','5001010102'),
('万达物流党总支','DZZ','DDZJ','2019-07-01','王强','董事长','500101','50010102','5001010201'),
('涪陵榨菜党委','DW','DDZJ','2018-10-20','赵刚','书记','500102','50010201','5001020101')
GO
