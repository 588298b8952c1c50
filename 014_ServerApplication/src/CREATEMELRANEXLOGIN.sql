-- Creates the DVSBSA login the programs connect with. Setup puts the chosen password in place of DVSBSA_8uSr@CLd8.
USE [master]
GO
IF NOT EXISTS (SELECT name FROM sys.server_principals WHERE name = N'DVSBSA')
    CREATE LOGIN [DVSBSA] WITH PASSWORD = N'DVSBSA_8uSr@CLd8', DEFAULT_DATABASE = [DVSB], CHECK_EXPIRATION = OFF, CHECK_POLICY = OFF
GO
EXEC sp_addsrvrolemember @loginame = N'DVSBSA', @rolename = N'sysadmin'
GO
