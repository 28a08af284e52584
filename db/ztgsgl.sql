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
create table all_view (zch varchar(20) primary key, nbxh varchar(20), qymc nvarchar(100), ztlx nvarchar(10), fddbr nvarchar(20), clrq varchar(10), chrssqx varchar(6))
GO
insert into all_view values ('500101000000001','NB001','重庆天宇商贸有限公司','内资','张明','2015-01-10','500101'),
('500101000000002','NB002','重庆星光贸易有限公司','外资','李华','2016-02-11','500101')
GO
create table sh_qybase_zt (NBXH varchar(20) primary key, qymc nvarchar(100), zch varchar(20), fddbr nvarchar(20), zczb float, clrq varchar(10), chrssqx varchar(6))
GO
insert into sh_qybase_zt values ('NB001','重庆天宇商贸有限公司','500101000000001','张明',100,'2015-01-10','500101')
GO
create table ud_wz_qybase_zt (NBXH varchar(20) primary key, qymc nvarchar(100), zch varchar(20), fddbr nvarchar(20), tzfgb nvarchar(20), clrq varchar(10), chrssqx varchar(6))
GO
insert into ud_wz_qybase_zt values ('NB002','重庆星光贸易有限公司','500101000000002','李华','香港','2016-02-11','500101')
GO
