create table ygdang (id int primary key, name nvarchar(20), sex nvarchar(2), xueli nvarchar(20), dept nvarchar(20), nation nvarchar(20), zhiwu nvarchar(20), zhicheng nvarchar(20), borntime varchar(10), health nvarchar(20), computer nvarchar(20), marry nvarchar(10), graduate nvarchar(50), face nvarchar(20), waiyu nvarchar(20), hometown nvarchar(50), hukou nvarchar(50), lover nvarchar(100), tele varchar(20), hometele varchar(20), address nvarchar(100), beizhu nvarchar(200))
GO
insert into ygdang values (1,'张三','男','本科','销售部','汉族','经理','经济师','1980-01-01','良好','熟练','已婚','重庆大学','党员','英语四级','重庆','重庆渝中区','篮球','13800000001','023-60000001','渝中区解放碑1号',''),
(2,'李四','女','硕士','财务部','汉族','会计','会计师','1985-06-15','良好','精通','未婚','西南大学','团员','英语六级','四川','重庆沙坪坝区','音乐','13800000002','023-60000002','沙坪坝区三峡广场2号','')
GO
create table gw (id int primary key, title nvarchar(100), reciverdept nvarchar(20), reciver nvarchar(20), sender nvarchar(20), fbtime varchar(20), content text)
GO
insert into gw values (1,'关于年度考核的通知','销售部','张三','办公室','2024-01-10','请各部门于月底前完成年度考核。'),
(2,'关于放假安排的通知','财务部','李四','办公室','2024-02-01','春节放假七天。')
GO
create table yggz (id int primary key, name nvarchar(20), gzjb nvarchar(10), zhiwu nvarchar(20), jbgz float, zwgz float, ygyear int, jj float, fwbt float, chlbt float, shijia int, kshijia float, bj int, kbj float, jgr float, jbx float, yfgz float, shfgz float, ftime varchar(20), fgzren nvarchar(20), lqren nvarchar(20), beizhu nvarchar(200))
GO
insert into yggz values (1,'张三','三级','经理',3000,1500,10,800,300,200,1,100,0,0,150,300,5800,5250,'2024-01-31','王会计','张三',''),
(2,'李四','五级','会计',2500,800,5,500,300,100,0,0,2,80,60,250,4200,3810,'2024-01-31','王会计','李四','')
GO
create table [user] (username varchar(50) primary key, name nvarchar(20), dept nvarchar(20), 性别 nvarchar(2), zhiwu nvarchar(20), password varchar(50), 手机 varchar(20), 传真 varchar(20), issa varchar(10), 邮编 varchar(10), 住宅电话 varchar(20), email varchar(50), 住址 nvarchar(100), 年龄 varchar(10), 备注 nvarchar(200), 部门电话 varchar(20))
GO
insert into [user] values ('admin','市局管理员','办公室','男','主任','123','13900000001','023-61000001','True','400000','023-62000001','admin@example.com','渝中区','40','','023-63000001'),
('qxuser','万州所用户','销售部','女','经理','123','13900000002','','True','404000','','qxuser@example.com','万州区','35','',''),
('staff','涪陵所职员','财务部','男','职员','123','13900000003','','False','408000','','staff@example.com','涪陵区','28','','')
GO
