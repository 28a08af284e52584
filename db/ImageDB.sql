create table testimage (UserID int identity(1,1) primary key, UserName varchar(255), Image image, Path varchar(255), Type varchar(255))
GO
