-- Functions of the Melranex database. Run by setup (setupStatus.vb) after DVSBTABLE.sql.
USE [DVSB]
GO

-- ==== 001 JalraVex ====

-- 1 when the address book already holds EMAIL for the user (or as a shared entry, when the new
-- entry is shared). MODE 1 checks a new entry, MODE 2 an edited one, which skips its own ID.
CREATE FUNCTION DBO.ISEMAILEXISTS (@MODE INT, @ID INT, @EMAIL NVARCHAR(256), @USERID CHAR(6), @VISIBILITY BIT)
RETURNS BIT
AS
BEGIN
    DECLARE @RESULT BIT
    SET @RESULT = 0
    IF EXISTS (SELECT 1 FROM EMAILCOLLECTION WHERE UPPER(EMAILID) = UPPER(@EMAIL)
               AND (USERID = @USERID OR (@VISIBILITY = 1 AND VISIBILITY = 1))
               AND (@MODE = 1 OR ID <> @ID))
        SET @RESULT = 1
    RETURN @RESULT
END
GO

-- 1 when the file or folder carries a flag.
CREATE FUNCTION DBO.ISFLAGEXIST (@FFID VARCHAR(10))
RETURNS BIT
AS
BEGIN
    DECLARE @RESULT BIT
    SET @RESULT = 0
    IF EXISTS (SELECT 1 FROM CONTAINER WHERE FILEID = @FFID AND ISNULL(FLAGID, 0) <> 0)
        OR EXISTS (SELECT 1 FROM FOLDERSTRUCTURE WHERE FOLDERID = @FFID AND ISNULL(FLAGID, 0) <> 0)
        SET @RESULT = 1
    RETURN @RESULT
END
GO

-- 1 when the flag on the file or folder asks for a new version when it is assigned.
CREATE FUNCTION DBO.ISFLAGMAINTAINVERSION (@FFID VARCHAR(10))
RETURNS BIT
AS
BEGIN
    DECLARE @RESULT BIT
    SET @RESULT = 0
    IF EXISTS (SELECT 1 FROM FLAGMASTER FM WHERE FM.MAINTAINVERSION = 1
               AND (FM.FLAGID IN (SELECT FLAGID FROM CONTAINER WHERE FILEID = @FFID)
                    OR FM.FLAGID IN (SELECT FLAGID FROM FOLDERSTRUCTURE WHERE FOLDERID = @FFID)))
        SET @RESULT = 1
    RETURN @RESULT
END
GO

-- The names of a comma-separated list of user, group, file and folder IDs, comma-separated in
-- the same order; an ID with no name keeps its place as an empty entry.
CREATE FUNCTION DBO.GETNAMELIST (@IDS NVARCHAR(MAX))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @REST NVARCHAR(MAX), @ID NVARCHAR(255), @NAME NVARCHAR(255), @POS INT, @COUNT INT
    SET @RESULT = ''
    SET @COUNT = 0
    SET @REST = ISNULL(@IDS, '')
    WHILE LEN(@REST) > 0
    BEGIN
        SET @POS = CHARINDEX(',', @REST)
        IF @POS = 0
        BEGIN
            SET @ID = LTRIM(RTRIM(@REST))
            SET @REST = ''
        END
        ELSE
        BEGIN
            SET @ID = LTRIM(RTRIM(SUBSTRING(@REST, 1, @POS - 1)))
            SET @REST = SUBSTRING(@REST, @POS + 1, LEN(@REST))
        END
        SET @NAME = NULL
        IF @ID LIKE 'UR%' SELECT @NAME = USERNAME FROM USERMASTER WHERE USERID = @ID
        IF @ID LIKE 'GR%' SELECT @NAME = GROUPNAME FROM GROUPMASTER WHERE GROUPID = @ID
        IF @ID LIKE 'FL%' SELECT @NAME = FILENAME FROM CONTAINER WHERE FILEID = @ID
        IF @ID LIKE 'FD%' SELECT @NAME = FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID = @ID
        IF @ID <> ''
        BEGIN
            IF @COUNT = 0
                SET @RESULT = ISNULL(@NAME, '')
            ELSE
                SET @RESULT = @RESULT + ',' + ISNULL(@NAME, '')
            SET @COUNT = @COUNT + 1
        END
    END
    RETURN @RESULT
END
GO

-- The IDs of the files of a signature request, in order, comma-separated.
CREATE FUNCTION DBO.SIGNREQUEST_FILEIDS (@TOKENID NVARCHAR(255))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @ID VARCHAR(10)
    SET @RESULT = ''
    SELECT @ID = MIN(FILEID) FROM SIGNREQUEST_FILEINFO WHERE TOKENID = @TOKENID
    WHILE @ID IS NOT NULL
    BEGIN
        IF @RESULT = ''
            SET @RESULT = @ID
        ELSE
            SET @RESULT = @RESULT + ',' + @ID
        SELECT @ID = MIN(FILEID) FROM SIGNREQUEST_FILEINFO WHERE TOKENID = @TOKENID AND FILEID > @ID
    END
    RETURN @RESULT
END
GO
