create table sh_gtbase_dj (NBXH varchar(20) primary key, zh nvarchar(100), jyzxm nvarchar(20), zch varchar(20), jycs nvarchar(100), clrq varchar(10), chrssqx varchar(6))
GO
insert into sh_gtbase_dj values ('NB003','涪陵老王面馆','王五','500102600000003','涪陵区人民路1号','2014-04-13','500102')
GO
