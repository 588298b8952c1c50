-- Creates the suite's database. Setup puts the chosen documents folder in place of C:\DVSB Data.
USE [master]
GO
CREATE DATABASE [DVSB] ON PRIMARY
( NAME = N'DVSB', FILENAME = N'C:\DVSB Data\DB\DVSB.mdf', SIZE = 10240KB, FILEGROWTH = 10% ),
FILEGROUP [DVFStream] CONTAINS FILESTREAM ( NAME = N'DVFStream', FILENAME = N'C:\DVSB Data\DB\DVFStream' )
LOG ON
( NAME = N'DVSB_log', FILENAME = N'C:\DVSB Data\DB\DVSB_log.ldf', SIZE = 1024KB, FILEGROWTH = 10% )
GO
ALTER DATABASE [DVSB] SET RECOVERY SIMPLE
GO
