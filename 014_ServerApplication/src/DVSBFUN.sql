-- Functions of the Melranex database. Run by setup (setupStatus.vb) after DVSBTABLE.sql.
USE [DVSB]
GO
-- 055 OpenVault (a folder opened from Favorites, OnEnterDrawerFolder): the folder's place from its cabinet down as five
-- '>'-separated lists, each '\'-separated: ids, names, SECURITYIDs, OWNERIDs and ICONIDs, e.g.
-- 'FD00000001\FD00000002>Cabinet\Invoices>SE00000001\SE00000002>UR0001\UR0001>1\1'; NULL when it (or a folder above
-- it) is missing, or deleted and STATE is 'N'.
CREATE FUNCTION DBO.ABSOLUTESECURTYOWNERID (@ID VARCHAR(10), @STATE CHAR(1))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @IDS NVARCHAR(MAX), @NAMES NVARCHAR(MAX), @SEIDS NVARCHAR(MAX), @OWNERS NVARCHAR(MAX), @ICONS NVARCHAR(MAX)
    DECLARE @CUR VARCHAR(10), @NAME NVARCHAR(255), @SEID NVARCHAR(50), @OWNER NVARCHAR(50), @ICON NVARCHAR(50), @PARENT VARCHAR(10), @DEPTH INT
    SET @IDS = ''
    SET @NAMES = ''
    SET @SEIDS = ''
    SET @OWNERS = ''
    SET @ICONS = ''
    SET @CUR = @ID
    SET @DEPTH = 0
    WHILE @CUR IS NOT NULL AND @CUR <> '0' AND @DEPTH < 100
    BEGIN
        SET @NAME = NULL
        SET @PARENT = NULL
        SELECT @NAME = FOLDERNAME, @SEID = ISNULL(SECURITYID, ''), @OWNER = ISNULL(OWNERID, ''),
            @ICON = ISNULL(CONVERT(NVARCHAR(50), ICONID), ''), @PARENT = FOLDERHEADER
        FROM FOLDERSTRUCTURE WHERE FOLDERID = @CUR AND (@STATE <> 'N' OR FOLDERDELETEFLAG = 'N')
        IF @NAME IS NULL RETURN NULL
        SET @IDS = @CUR + CASE WHEN @DEPTH = 0 THEN '' ELSE '\' + @IDS END
        SET @NAMES = @NAME + CASE WHEN @DEPTH = 0 THEN '' ELSE '\' + @NAMES END
        SET @SEIDS = @SEID + CASE WHEN @DEPTH = 0 THEN '' ELSE '\' + @SEIDS END
        SET @OWNERS = @OWNER + CASE WHEN @DEPTH = 0 THEN '' ELSE '\' + @OWNERS END
        SET @ICONS = @ICON + CASE WHEN @DEPTH = 0 THEN '' ELSE '\' + @ICONS END
        SET @CUR = @PARENT
        SET @DEPTH = @DEPTH + 1
    END
    IF @IDS = '' RETURN NULL
    RETURN @IDS + '>' + @NAMES + '>' + @SEIDS + '>' + @OWNERS + '>' + @ICONS
END
GO
-- 013 SylaLin (the filing-location tree, Refresh_trvFillingLoc): 1 when the folder has a sub-folder not deleted, else 0.
-- ID is a folder's id or a node's path of ids ('\FD00000001\FD00000002': its last id); 'DV', the tree's root, holds the
-- cabinets.
CREATE FUNCTION DBO.HASCHILD (@ID NVARCHAR(MAX))
RETURNS BIT
AS
BEGIN
    WHILE CHARINDEX('\', @ID) > 0 SET @ID = SUBSTRING(@ID, CHARINDEX('\', @ID) + 1, LEN(@ID))
    IF @ID = 'DV' SET @ID = '0'
    IF EXISTS (SELECT 1 FROM FOLDERSTRUCTURE WHERE ISNULL(FOLDERHEADER, '0') = @ID AND FOLDERDELETEFLAG = 'N') RETURN 1
    RETURN 0
END
GO
-- 056 ProfileProperty (the recent index values' names, SaveToRecentList): the names of the comma-separated user and group
-- ids, comma-separated (a user's as the user/group index lists him: his full name, else his user name); '-1' when none
-- of them is a user or group.
CREATE FUNCTION DBO.WF_GETUSERNAMELIST (@IDS NVARCHAR(MAX))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @REST NVARCHAR(MAX), @ID NVARCHAR(255), @NAME NVARCHAR(255), @POS INT
    SET @RESULT = ''
    SET @REST = ISNULL(@IDS, '') + ','
    WHILE LEN(@REST) > 0
    BEGIN
        SET @POS = CHARINDEX(',', @REST)
        SET @ID = LTRIM(RTRIM(SUBSTRING(@REST, 1, @POS - 1)))
        SET @REST = SUBSTRING(@REST, @POS + 1, LEN(@REST))
        SET @NAME = NULL
        SELECT @NAME = ISNULL(FULLNAME, USERNAME) FROM USERMASTER WHERE USERID = @ID
        SELECT @NAME = GROUPNAME FROM GROUPMASTER WHERE GROUPID = @ID
        IF @NAME IS NOT NULL
        BEGIN
            IF @RESULT = ''
                SET @RESULT = @NAME
            ELSE
                SET @RESULT = @RESULT + ',' + @NAME
        END
    END
    IF @RESULT = '' RETURN '-1'
    RETURN @RESULT
END
GO
-- 023 EvlaVia (Properties: a profile's mapped base location, ViewProfile), 056 and 015's updater: the folder at a name
-- path from its cabinet down ('Cabinet\Folder\2024'); NULL when no folder is there.
CREATE FUNCTION DBO.GETID_BYNAMEPATH (@PATH NVARCHAR(MAX))
RETURNS VARCHAR(10)
AS
BEGIN
    DECLARE @ID VARCHAR(10), @NAME NVARCHAR(MAX), @P INT
    SET @PATH = ISNULL(@PATH, '')
    WHILE LEFT(@PATH, 1) = '\' SET @PATH = SUBSTRING(@PATH, 2, LEN(@PATH))
    WHILE RIGHT(@PATH, 1) = '\' SET @PATH = LEFT(@PATH, LEN(@PATH) - 1)
    IF @PATH = '' RETURN NULL
    SET @ID = '0'
    SET @PATH = @PATH + '\'
    WHILE LEN(@PATH) > 0 AND @ID IS NOT NULL
    BEGIN
        SET @P = CHARINDEX('\', @PATH)
        SET @NAME = LEFT(@PATH, @P - 1)
        SET @PATH = SUBSTRING(@PATH, @P + 1, LEN(@PATH))
        SELECT @ID = MIN(FOLDERID) FROM FOLDERSTRUCTURE WHERE ISNULL(FOLDERHEADER, '0') = @ID AND FOLDERNAME = @NAME AND FOLDERDELETEFLAG = 'N'
    END
    RETURN @ID
END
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
    SELECT @ID = MIN(FILEID) FROM SIGNREQUEST_ALLFILEINFO F WHERE TOKENID = @TOKENID
    WHILE @ID IS NOT NULL
    BEGIN
        IF @RESULT = ''
            SET @RESULT = @ID
        ELSE
            SET @RESULT = @RESULT + ',' + @ID
        SELECT @ID = MIN(FILEID) FROM SIGNREQUEST_ALLFILEINFO F WHERE TOKENID = @TOKENID AND FILEID > @ID
    END
    RETURN @RESULT
END
GO
-- The path of a folder from the top of the vault, as \Bills\2024; '' for the top.
CREATE FUNCTION DBO.FOLDERPATH (@FOLDERID VARCHAR(10))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @NAME NVARCHAR(255), @PARENT VARCHAR(10), @DEPTH INT
    SET @RESULT = ''
    SET @DEPTH = 0
    WHILE @FOLDERID IS NOT NULL AND @DEPTH < 100
    BEGIN
        SET @NAME = NULL
        SET @PARENT = NULL
        SELECT @NAME = FOLDERNAME, @PARENT = FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID = @FOLDERID
        IF @NAME IS NULL
            SET @FOLDERID = NULL
        ELSE
        BEGIN
            SET @RESULT = '\' + @NAME + @RESULT
            SET @FOLDERID = @PARENT
        END
        SET @DEPTH = @DEPTH + 1
    END
    RETURN @RESULT
END
GO
-- ==== 055 OpenVault ====

-- "IDPATH>NAMEPATH" of a file or folder, from its cabinet down, e.g. 'FD00000001\FD00000002>Cabinet\Folder'; NULL
-- when it (or a folder above it) is missing, or deleted and STATE is 'N'.
CREATE FUNCTION DBO.ABSOLUTENAMEPATH (@ID VARCHAR(10), @STATE CHAR(1))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @IDS NVARCHAR(MAX), @NAMES NVARCHAR(MAX), @CUR VARCHAR(10), @NAME NVARCHAR(255), @PARENT VARCHAR(10), @DEPTH INT
    SET @CUR = @ID
    SET @DEPTH = 0
    IF @ID LIKE 'FL%'
    BEGIN
        SELECT @NAME = FILENAME, @PARENT = FOLDERID FROM CONTAINER WHERE FILEID = @ID AND (@STATE <> 'N' OR FILEDELETEFLAG = 'N')
        IF @NAME IS NULL RETURN NULL
        SET @IDS = @ID
        SET @NAMES = @NAME
        SET @CUR = @PARENT
    END
    WHILE @CUR IS NOT NULL AND @CUR <> '0' AND @DEPTH < 100
    BEGIN
        SET @NAME = NULL
        SET @PARENT = NULL
        SELECT @NAME = FOLDERNAME, @PARENT = FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID = @CUR AND (@STATE <> 'N' OR FOLDERDELETEFLAG = 'N')
        IF @NAME IS NULL RETURN NULL
        SET @IDS = CASE WHEN @IDS IS NULL THEN @CUR ELSE @CUR + '\' + @IDS END
        SET @NAMES = CASE WHEN @NAMES IS NULL THEN @NAME ELSE @NAME + '\' + @NAMES END
        SET @CUR = @PARENT
        SET @DEPTH = @DEPTH + 1
    END
    IF @IDS IS NULL RETURN NULL
    RETURN @IDS + '>' + @NAMES
END
GO
-- The name path part of ABSOLUTENAMEPATH ('Cabinet\Folder').
CREATE FUNCTION DBO.NAMEPATH (@ID VARCHAR(10), @STATE CHAR(1))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @P NVARCHAR(MAX)
    SET @P = DBO.ABSOLUTENAMEPATH(@ID, @STATE)
    IF @P IS NULL RETURN NULL
    RETURN SUBSTRING(@P, CHARINDEX('>', @P) + 1, LEN(@P))
END
GO
-- 'T' when the file or folder exists and is not deleted, else 'F'.
CREATE FUNCTION DBO.ISFILEFOLDEREXIST (@ID VARCHAR(10))
RETURNS CHAR(1)
AS
BEGIN
    IF EXISTS (SELECT 1 FROM FOLDERSTRUCTURE WHERE FOLDERID = @ID AND FOLDERDELETEFLAG = 'N') RETURN 'T'
    IF EXISTS (SELECT 1 FROM CONTAINER WHERE FILEID = @ID AND FILEDELETEFLAG = 'N') RETURN 'T'
    RETURN 'F'
END
GO
-- ==== 056 ProfileProperty ====

-- The users and groups a user/group index offers. TAGS is the index's DYNAMIC_TAGS: 'all users♠all groups♠chosen♠'
-- (True/False each) followed by the chosen user and group ids, each ended by '♠'.
CREATE FUNCTION DBO.IDX_USERGROUP_STRING (@TAGS NVARCHAR(MAX))
RETURNS @T TABLE (ID CHAR(6), NAME NVARCHAR(255))
AS
BEGIN
    DECLARE @USERS NVARCHAR(10), @GROUPS NVARCHAR(10), @CHOSEN NVARCHAR(10), @P INT, @ID NVARCHAR(50)
    SET @TAGS = @TAGS + N'♠♠♠'
    SET @P = CHARINDEX(N'♠', @TAGS)
    SET @USERS = SUBSTRING(@TAGS, 1, @P - 1)
    SET @TAGS = SUBSTRING(@TAGS, @P + 1, LEN(@TAGS))
    SET @P = CHARINDEX(N'♠', @TAGS)
    SET @GROUPS = SUBSTRING(@TAGS, 1, @P - 1)
    SET @TAGS = SUBSTRING(@TAGS, @P + 1, LEN(@TAGS))
    SET @P = CHARINDEX(N'♠', @TAGS)
    SET @CHOSEN = SUBSTRING(@TAGS, 1, @P - 1)
    SET @TAGS = SUBSTRING(@TAGS, @P + 1, LEN(@TAGS))
    IF @USERS = 'True'
        INSERT INTO @T (ID, NAME) SELECT USERID, ISNULL(FULLNAME, USERNAME) FROM USERMASTER WHERE DELFLAG = '1'
    IF @GROUPS = 'True'
        INSERT INTO @T (ID, NAME) SELECT GROUPID, GROUPNAME FROM GROUPMASTER
    IF @CHOSEN = 'True'
    BEGIN
        SET @P = CHARINDEX(N'♠', @TAGS)
        WHILE @P > 1
        BEGIN
            SET @ID = SUBSTRING(@TAGS, 1, @P - 1)
            IF NOT EXISTS (SELECT 1 FROM @T WHERE ID = @ID)
            BEGIN
                INSERT INTO @T (ID, NAME) SELECT USERID, ISNULL(FULLNAME, USERNAME) FROM USERMASTER WHERE USERID = @ID
                INSERT INTO @T (ID, NAME) SELECT GROUPID, GROUPNAME FROM GROUPMASTER WHERE GROUPID = @ID
            END
            SET @TAGS = SUBSTRING(@TAGS, @P + 1, LEN(@TAGS))
            SET @P = CHARINDEX(N'♠', @TAGS)
        END
    END
    RETURN
END
GO
-- ==== 031 dvWFTransitionActions ====

-- The names of the comma-separated index ids, comma-separated in the same order ('' for an id no longer in
-- PROPERTIES, so positions stay paired with the stored values); '-1' when no id is given.
CREATE FUNCTION DBO.WF_GETINDEXNAMELIST (@IDS NVARCHAR(MAX))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @REST NVARCHAR(MAX), @ID NVARCHAR(255), @NAME NVARCHAR(255), @POS INT, @COUNT INT
    SET @REST = LTRIM(RTRIM(ISNULL(@IDS, '')))
    IF @REST = '' RETURN '-1'
    SET @RESULT = ''
    SET @COUNT = 0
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
        SELECT @NAME = PROPERTYNAME FROM PROPERTIES WHERE PROPERTYID = @ID
        IF @COUNT = 0
            SET @RESULT = ISNULL(@NAME, '')
        ELSE
            SET @RESULT = @RESULT + ',' + ISNULL(@NAME, '')
        SET @COUNT = @COUNT + 1
    END
    RETURN @RESULT
END
GO
-- The data types (TEXT, NUMERIC, DATE, USERGROUP ...) of the comma-separated index ids, paired as above.
CREATE FUNCTION DBO.WF_GETINDEXTYPELIST (@IDS NVARCHAR(MAX))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @REST NVARCHAR(MAX), @ID NVARCHAR(255), @TYPE VARCHAR(20), @POS INT, @COUNT INT
    SET @REST = LTRIM(RTRIM(ISNULL(@IDS, '')))
    IF @REST = '' RETURN '-1'
    SET @RESULT = ''
    SET @COUNT = 0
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
        SET @TYPE = NULL
        SELECT @TYPE = DATATYPE FROM PROPERTIES WHERE PROPERTYID = @ID
        IF @COUNT = 0
            SET @RESULT = ISNULL(@TYPE, '')
        ELSE
            SET @RESULT = @RESULT + ',' + ISNULL(@TYPE, '')
        SET @COUNT = @COUNT + 1
    END
    RETURN @RESULT
END
GO
-- The name paths ('Cabinet\Folder\File') of the comma-separated document ids of a relate-to action, joined by
-- @SEP; 'FALSE' for one that is deleted or gone; '-1' when no id is given.
CREATE FUNCTION DBO.WF_GETDOCNAMEPATHLIST (@IDS NVARCHAR(MAX), @SEP NVARCHAR(10))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @REST NVARCHAR(MAX), @ID VARCHAR(10), @P NVARCHAR(MAX), @POS INT, @COUNT INT
    SET @REST = LTRIM(RTRIM(ISNULL(@IDS, '')))
    IF @REST = '' RETURN '-1'
    SET @RESULT = ''
    SET @COUNT = 0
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
        SET @P = DBO.ABSOLUTENAMEPATH(@ID, 'N')
        IF @P IS NULL
            SET @P = 'FALSE'
        ELSE
            SET @P = SUBSTRING(@P, CHARINDEX('>', @P) + 1, LEN(@P))
        IF @COUNT = 0
            SET @RESULT = @P
        ELSE
            SET @RESULT = @RESULT + @SEP + @P
        SET @COUNT = @COUNT + 1
    END
    RETURN @RESULT
END
GO
-- ==== 032 dvWFHistory ====

-- The last part of a path ('Cabinet\Folder\a.pdf' gives 'a.pdf').
CREATE FUNCTION DBO.GETFILENAME (@PATH NVARCHAR(MAX))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    IF @PATH IS NULL RETURN NULL
    RETURN REVERSE(LEFT(REVERSE(@PATH), CHARINDEX('\', REVERSE(@PATH) + '\') - 1))
END
GO
-- The ID paths (ABSOLUTENAMEPATH's 'FD..\FD..\FL..' part) of a comma-separated list of file IDs, comma-separated,
-- so that a folder's ID is found in the list of every run on a document below it.
CREATE FUNCTION DBO.WF_GETDOCPATHLIST (@DOCIDS NVARCHAR(MAX))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @REST NVARCHAR(MAX), @ID NVARCHAR(255), @P NVARCHAR(MAX), @POS INT
    SET @RESULT = ''
    SET @REST = ISNULL(@DOCIDS, '')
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
        SET @P = DBO.ABSOLUTENAMEPATH(@ID, 'X')
        IF @P IS NOT NULL
        BEGIN
            IF @RESULT = ''
                SET @RESULT = LEFT(@P, CHARINDEX('>', @P) - 1)
            ELSE
                SET @RESULT = @RESULT + ',' + LEFT(@P, CHARINDEX('>', @P) - 1)
        END
    END
    RETURN @RESULT
END
GO
-- ==== 035 EmailLog ====

-- The name paths ('Cabinet\Folder\File') of the comma-separated file IDs, joined by @SEP; IDs of missing or deleted
-- files are left out; '' when none is found (the control shows the result as is and tests it for empty).
CREATE FUNCTION DBO.SHARE_GETDOCNAMELIST (@IDS NVARCHAR(MAX), @SEP NVARCHAR(10))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @REST NVARCHAR(MAX), @ID VARCHAR(20), @P NVARCHAR(MAX), @POS INT
    SET @RESULT = ''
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
        SET @P = DBO.ABSOLUTENAMEPATH(@ID, 'N')
        IF @P IS NOT NULL
        BEGIN
            SET @P = SUBSTRING(@P, CHARINDEX('>', @P) + 1, LEN(@P))
            SET @RESULT = CASE WHEN @RESULT = '' THEN @P ELSE @RESULT + @SEP + @P END
        END
    END
    RETURN @RESULT
END
GO
-- ==== 016 dvUserDefaults (through 024 dvAttachment.GetUserIDs; also 023) ====

-- The user IDs of a comma-separated list of user and group IDs, comma-separated, each once (in ID
-- order): a group gives its members (USERGROUP); user IDs (UR, external EU) stand for themselves;
-- other IDs are left out. Every caller passes NULL for the other two arguments.
CREATE FUNCTION DBO.WF_GETUSERIDS (@IDS NVARCHAR(MAX), @INSTANCEID INT, @WFID INT)
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @T TABLE (ID CHAR(6))
    DECLARE @RESULT NVARCHAR(MAX), @REST NVARCHAR(MAX), @ID NVARCHAR(255), @POS INT
    SET @RESULT = ''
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
        IF @ID LIKE 'GR%'
            INSERT INTO @T (ID) SELECT USERID FROM USERGROUP WHERE GROUPID = @ID AND USERID NOT IN (SELECT ID FROM @T)
        IF (@ID LIKE 'UR%' OR @ID LIKE 'EU%') AND NOT EXISTS (SELECT 1 FROM @T WHERE ID = @ID)
            INSERT INTO @T (ID) VALUES (@ID)
    END
    WHILE EXISTS (SELECT 1 FROM @T)
    BEGIN
        SELECT @ID = MIN(ID) FROM @T
        IF @RESULT = ''
            SET @RESULT = RTRIM(@ID)
        ELSE
            SET @RESULT = @RESULT + ',' + RTRIM(@ID)
        DELETE FROM @T WHERE ID = @ID
    END
    RETURN @RESULT
END
GO
-- ==== 030 dvDocID (also 023 dvDocIDEdit) ====

-- S: the current position of a cabinet's counter, or of the global counter for 'FD99999999'; no row when none.
CREATE FUNCTION DOCID_GETCURRENTPOSITION (@FID VARCHAR(10))
RETURNS TABLE
AS
RETURN (SELECT CURRENTPOSITION AS S FROM DOCIDSETTINGS WHERE CABINETID = @FID AND CURRENTPOSITION IS NOT NULL)
GO
-- The extension of a file name, after its last '.' ('' without one): 042 picks its PDFs and TIFFs by it, 014's
-- report counts files by it. The callers pass 0 as @MODE.
CREATE FUNCTION DBO.GETFILEEXTENSION (@FILENAME NVARCHAR(255), @MODE INT)
RETURNS NVARCHAR(255)
AS
BEGIN
    DECLARE @I INT, @P INT
    SET @I = 0
    SET @P = CHARINDEX('.', @FILENAME)
    WHILE @P > 0
    BEGIN
        SET @I = @P
        SET @P = CHARINDEX('.', @FILENAME, @I + 1)
    END
    IF @I = 0 RETURN ''
    RETURN SUBSTRING(@FILENAME, @I + 1, LEN(@FILENAME))
END
GO
-- ==== clsFileStream (004; 005, 022, 025, 038) and the downloads of 002, 009, 040, 042, 052 ====

-- The stored size of a document: INIT 0 a file's DOCUMENT in CONTAINER, 1 a file version's in FILEVERSION; 2 (a
-- workflow document) has no stored content here: 0. INIT 3, 4, 5 the same read from the check-out list (the web
-- client's editor): a file's copy kept in CHECKOUTFILELIST, else its DOCUMENT.
CREATE FUNCTION DBO.GET_FILESIZE (@INIT CHAR(1), @FID VARCHAR(20))
RETURNS BIGINT
AS
BEGIN
    IF @INIT = '3' RETURN ISNULL((SELECT DATALENGTH(ISNULL((SELECT MAX(DOCUMENT) FROM CHECKOUTFILELIST WHERE FILEID = @FID), DOCUMENT)) FROM CONTAINER WHERE FILEID = @FID), 0)
    IF @INIT = '1' OR @INIT = '4' RETURN ISNULL((SELECT DATALENGTH(DOCUMENT) FROM FILEVERSION WHERE FILEID = @FID), 0)
    RETURN ISNULL((SELECT DATALENGTH(DOCUMENT) FROM CONTAINER WHERE FILEID = @FID AND @INIT = '0'), 0)
END
GO
-- 1 when the user is in the administrators' group (GR0001), for the client's session start (009).
CREATE FUNCTION DBO.ISADMINUSER (@UID CHAR(6))
RETURNS BIT
AS
BEGIN
    IF EXISTS (SELECT 1 FROM USERGROUP WHERE GROUPID = 'GR0001' AND USERID = @UID) RETURN 1
    RETURN 0
END
GO
-- A file name not yet used in the folder: the name itself, else 'name (n).ext' with the smallest free n.
CREATE FUNCTION DBO.FILEMAXNAME (@FNAME NVARCHAR(255), @FID VARCHAR(10))
RETURNS NVARCHAR(255)
AS
BEGIN
    DECLARE @BASE NVARCHAR(255), @EXT NVARCHAR(255), @POS INT, @N INT, @NAME NVARCHAR(255)
    SET @NAME = @FNAME
    SET @POS = CHARINDEX('.', REVERSE(@FNAME))
    IF @POS > 0
    BEGIN
        SET @BASE = SUBSTRING(@FNAME, 1, LEN(@FNAME) - @POS)
        SET @EXT = SUBSTRING(@FNAME, LEN(@FNAME) - @POS + 1, @POS)
    END
    ELSE
    BEGIN
        SET @BASE = @FNAME
        SET @EXT = ''
    END
    SET @N = 1
    WHILE EXISTS (SELECT 1 FROM CONTAINER WHERE FOLDERID = @FID AND FILENAME = @NAME AND FILEDELETEFLAG = 'N')
    BEGIN
        SET @NAME = @BASE + ' (' + CONVERT(VARCHAR(10), @N) + ')' + @EXT
        SET @N = @N + 1
    END
    RETURN @NAME
END
GO
-- ==== 023 EvlaVia (Main: the workflow report menus) ====

-- 1 when the user is a manager of some workflow (WFMASTER.MANAGERS: user and group IDs, comma-separated), else 0.
CREATE FUNCTION DBO.WF_ISUSERWFMANAGER (@UID CHAR(6))
RETURNS BIT
AS
BEGIN
    IF EXISTS (SELECT 1 FROM WFMASTER WHERE ',' + DBO.WF_GETUSERIDS(MANAGERS, NULL, NULL) + ',' LIKE '%,' + RTRIM(@UID) + ',%')
        RETURN 1
    RETURN 0
END
GO
-- 1 when the user laid out the grid's columns for the folder (FOLDERSETTING rows other than the sort order
-- 'SO0000'), else 0 (023 ClsGrid).
CREATE FUNCTION DBO.ISCUSTOMISECOLUMN (@FOLDERID VARCHAR(10), @USERID CHAR(6))
RETURNS BIT
AS
BEGIN
    IF EXISTS (SELECT 1 FROM FOLDERSETTING WHERE FOLDERID = @FOLDERID AND USERID = @USERID AND PROPERTYID <> 'SO0000')
        RETURN 1
    RETURN 0
END
GO
-- 023 EvlaVia: a new token of a shared link, request link or signature request (CreateSharedLink, createreqlink,
-- CreateSignRequest): 32 hexadecimal digits of a new GUID, through a view (a function may not call NEWID itself).
-- The updater (015) runs this script again on a database that has the view.
IF OBJECT_ID('SHARE_NEWID') IS NOT NULL DROP VIEW SHARE_NEWID
GO
CREATE VIEW SHARE_NEWID AS SELECT NEWID() AS ID
GO
CREATE FUNCTION DBO.SHARE_GETTOKENID ()
RETURNS NVARCHAR(255)
AS
BEGIN
    RETURN (SELECT REPLACE(CONVERT(VARCHAR(36), ID), '-', '') FROM SHARE_NEWID)
END
GO
-- 017 WebManager: a user's name from his id (the public shares' grid: who shared the link).
CREATE FUNCTION DBO.GETUSERNAME (@UID CHAR(6))
RETURNS NVARCHAR(255)
AS
BEGIN
    RETURN (SELECT USERNAME FROM USERMASTER WHERE USERID = @UID)
END
GO
-- 023 EvlaVia (WFInitiate, the REST API's transitions): a step's due date, its days (WFSTEPS.DUEBY) and its hours and
-- minutes (DUETIME, the step editor's 'HH:mm') after ('+') or before ('-') a date.
CREATE FUNCTION DBO.ADDDUEDAYS (@FROMDATE DATETIME, @DAYS INT, @DUETIME NVARCHAR(MAX), @SIGN CHAR(1))
RETURNS DATETIME
AS
BEGIN
    DECLARE @MINUTES INT
    SET @MINUTES = ISNULL(@DAYS, 0) * 1440 + ISNULL(DATEPART(HOUR, NULLIF(@DUETIME, '')) * 60 + DATEPART(MINUTE, NULLIF(@DUETIME, '')), 0)
    RETURN DATEADD(MINUTE, CASE WHEN @SIGN = '-' THEN -@MINUTES ELSE @MINUTES END, @FROMDATE)
END
GO
-- 023 EvlaVia (WFProcess): the names of the users whose ids stand one after another, @LEN characters each, in @IDS
-- (WFINSTANCEMASTER.INSTANCEVIEWBY: who has the instance open), comma-separated; '' for none.
CREATE FUNCTION DBO.GETUSERSFROMID (@IDS NVARCHAR(MAX), @LEN INT)
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @REST NVARCHAR(MAX), @NAME NVARCHAR(255)
    SET @RESULT = ''
    SET @REST = ISNULL(@IDS, '')
    WHILE LEN(@REST) >= @LEN AND @LEN > 0
    BEGIN
        SET @NAME = NULL
        SELECT @NAME = USERNAME FROM USERMASTER WHERE USERID = SUBSTRING(@REST, 1, @LEN)
        IF @NAME IS NOT NULL
        BEGIN
            IF @RESULT = ''
                SET @RESULT = @NAME
            ELSE
                SET @RESULT = @RESULT + ',' + @NAME
        END
        SET @REST = SUBSTRING(@REST, @LEN + 1, LEN(@REST))
    END
    RETURN @RESULT
END
GO
-- 023 EvlaVia (the import pages, the REST API's new file/folder, copy and move): the item named @NAME (any case) in
-- folder @FOLDERID that a new one of that name would duplicate: a file's ID (@ISFOLDER 0) or a folder's (1); '-1' if none.
CREATE FUNCTION DBO.ISDUPLICATEBYNAME (@NAME NVARCHAR(255), @FOLDERID VARCHAR(10), @ISFOLDER INT)
RETURNS VARCHAR(10)
AS
BEGIN
    DECLARE @ID VARCHAR(10)
    IF @ISFOLDER = 1
        SELECT TOP 1 @ID = FOLDERID FROM FOLDERSTRUCTURE WHERE UPPER(FOLDERNAME) = UPPER(@NAME) AND FOLDERHEADER = @FOLDERID AND FOLDERDELETEFLAG <> 'Y'
    ELSE
        SELECT TOP 1 @ID = FILEID FROM CONTAINER WHERE UPPER(FILENAME) = UPPER(@NAME) AND FOLDERID = @FOLDERID AND FILEDELETEFLAG <> 'Y'
    RETURN ISNULL(@ID, '-1')
END
GO
-- 1 when the cabinet has a Document-ID pattern (DOCIDSETTINGS): the web client's grid then shows DOCUMENTID for ID.
CREATE FUNCTION ISDOCIDSETTINGS_ONCABINET (@CABINETID VARCHAR(10))
RETURNS BIT
AS
BEGIN
    RETURN CASE WHEN EXISTS (SELECT 1 FROM DOCIDSETTINGS WHERE CABINETID = @CABINETID AND ISNULL(DOCID, '') <> '') THEN 1 ELSE 0 END
END
GO
-- The ID of the file or folder at a name path from its cabinet down ('Cabinet\Folder\file.txt'); '-1' when none is there.
CREATE FUNCTION DBO.IDFROMPATH (@PATH NVARCHAR(MAX))
RETURNS VARCHAR(10)
AS
BEGIN
    DECLARE @ID VARCHAR(10), @PARENT VARCHAR(10), @NAME NVARCHAR(MAX), @P INT
    SET @PATH = ISNULL(@PATH, '')
    WHILE LEFT(@PATH, 1) = '\' SET @PATH = SUBSTRING(@PATH, 2, LEN(@PATH))
    WHILE RIGHT(@PATH, 1) = '\' SET @PATH = LEFT(@PATH, LEN(@PATH) - 1)
    IF @PATH = '' RETURN '-1'
    SET @PARENT = '0'
    SET @PATH = @PATH + '\'
    WHILE LEN(@PATH) > 0
    BEGIN
        SET @P = CHARINDEX('\', @PATH)
        SET @NAME = LEFT(@PATH, @P - 1)
        SET @PATH = SUBSTRING(@PATH, @P + 1, LEN(@PATH))
        SET @ID = NULL
        SELECT @ID = MIN(FOLDERID) FROM FOLDERSTRUCTURE WHERE FOLDERHEADER = @PARENT AND FOLDERNAME = @NAME AND FOLDERDELETEFLAG = 'N'
        IF @ID IS NULL AND LEN(@PATH) = 0
            SELECT @ID = MIN(FILEID) FROM CONTAINER WHERE FOLDERID = @PARENT AND FILENAME = @NAME AND FILEDELETEFLAG = 'N'
        IF @ID IS NULL RETURN '-1'
        SET @PARENT = @ID
    END
    RETURN @ID
END
GO
-- A folder and every folder below it (FID), for the searches that look in a folder.
CREATE FUNCTION DBO.GETSUBFOLDERSID (@FOLDERID VARCHAR(10))
RETURNS @T TABLE (FID VARCHAR(10))
AS
BEGIN
    DECLARE @N INT
    INSERT INTO @T (FID) VALUES (@FOLDERID)
    SET @N = 1
    WHILE @N > 0
    BEGIN
        INSERT INTO @T (FID) SELECT F.FOLDERID FROM FOLDERSTRUCTURE F
        WHERE F.FOLDERHEADER IN (SELECT FID FROM @T) AND F.FOLDERID NOT IN (SELECT FID FROM @T)
        SET @N = @@ROWCOUNT
    END
    RETURN
END
GO
-- 023 EvlaVia's paste: the file or folder of the same name as ID in the folder DESTID (not deleted), else '-1'.
CREATE FUNCTION DBO.ISDUPLICATEBYID (@ID VARCHAR(10), @DESTID VARCHAR(10))
RETURNS VARCHAR(10)
AS
BEGIN
    DECLARE @NAME NVARCHAR(255), @DUP VARCHAR(10)
    IF @ID LIKE 'FL%'
    BEGIN
        SELECT @NAME = FILENAME FROM CONTAINER WHERE FILEID = @ID
        SELECT @DUP = MIN(FILEID) FROM CONTAINER WHERE FOLDERID = @DESTID AND UPPER(FILENAME) = UPPER(@NAME) AND FILEDELETEFLAG = 'N'
    END
    ELSE
    BEGIN
        SELECT @NAME = FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID = @ID
        SELECT @DUP = MIN(FOLDERID) FROM FOLDERSTRUCTURE WHERE FOLDERHEADER = @DESTID AND UPPER(FOLDERNAME) = UPPER(@NAME) AND FOLDERDELETEFLAG = 'N'
    END
    RETURN ISNULL(@DUP, '-1')
END
GO
-- "IDPATH>NAMEPATH" of a file or folder whether deleted or not (the recycle bin's location column).
CREATE FUNCTION DBO.GETACTUALPATH (@ID VARCHAR(10))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    RETURN DBO.ABSOLUTENAMEPATH(@ID, 'Y')
END
GO
-- A size in bytes as the recycle bin shows it: UNIT 'KB' gives whole kilobytes, rounded up ('3 KB'), else bytes.
CREATE FUNCTION DBO.CONVERTFILESIZE (@SIZE BIGINT, @UNIT VARCHAR(5))
RETURNS NVARCHAR(50)
AS
BEGIN
    IF @SIZE IS NULL RETURN NULL
    IF @UNIT = 'KB' RETURN CONVERT(NVARCHAR(40), (@SIZE + 1023) / 1024) + ' KB'
    RETURN CONVERT(NVARCHAR(40), @SIZE) + ' bytes'
END
GO
-- 023's paste of items whose names the target folder holds (unprocessedlist, the duplicates' dialog): for each pasted
-- item SID and the item DID it meets (SIDS and DIDS: comma-ended lists, paired by position) the name, location,
-- sizes and dates of both, their icons (a document's extension, a folder's ICONID), and the dialog's starting
-- choices (TICK, VERSIONTICK, VERSIONNOTES).
CREATE FUNCTION DBO.DUPLICATEFILEFOLDERDETAILS (@SIDS NVARCHAR(MAX), @DIDS NVARCHAR(MAX))
RETURNS @T TABLE (SID VARCHAR(10), DID VARCHAR(10), NAME NVARCHAR(255), PATH NVARCHAR(4000), SSIZE BIGINT, DSIZE BIGINT,
    SDATE DATETIME, DDATE DATETIME, SICONID NVARCHAR(50), DICONID NVARCHAR(50), TICK BIT, VERSIONTICK SMALLINT,
    VERSIONNOTES NVARCHAR(4000))
AS
BEGIN
    DECLARE @S VARCHAR(10), @D VARCHAR(10)
    WHILE CHARINDEX(',', ISNULL(@SIDS, '')) > 0 AND CHARINDEX(',', ISNULL(@DIDS, '')) > 0
    BEGIN
        SET @S = RTRIM(SUBSTRING(@SIDS, 1, CHARINDEX(',', @SIDS) - 1))
        SET @D = RTRIM(SUBSTRING(@DIDS, 1, CHARINDEX(',', @DIDS) - 1))
        IF @S LIKE 'FL%'
            INSERT INTO @T (SID, DID, NAME, PATH, SSIZE, DSIZE, SDATE, DDATE, SICONID, DICONID, TICK, VERSIONTICK, VERSIONNOTES)
            SELECT S.FILEID, D.FILEID, S.FILENAME, DBO.NAMEPATH(D.FOLDERID, 'N'), ISNULL(S.FILESIZE, 0), ISNULL(D.FILESIZE, 0),
                ISNULL(S.FILEMODIFIEDDATE, S.FILECREATEDDATE), ISNULL(D.FILEMODIFIEDDATE, D.FILECREATEDDATE),
                DBO.GETFILEEXTENSION(S.FILENAME, 0), DBO.GETFILEEXTENSION(D.FILENAME, 0), 1, 0, ''
            FROM CONTAINER S, CONTAINER D WHERE S.FILEID = @S AND D.FILEID = @D
        ELSE
            INSERT INTO @T (SID, DID, NAME, PATH, SSIZE, DSIZE, SDATE, DDATE, SICONID, DICONID, TICK, VERSIONTICK, VERSIONNOTES)
            SELECT S.FOLDERID, D.FOLDERID, S.FOLDERNAME, DBO.NAMEPATH(D.FOLDERHEADER, 'N'), 0, 0, ISNULL(S.FOLDERCREATEDATE, S.FOLDERMODIFIEDDATE),
                ISNULL(D.FOLDERCREATEDATE, D.FOLDERMODIFIEDDATE), CONVERT(NVARCHAR(50), ISNULL(S.ICONID, 1)),
                CONVERT(NVARCHAR(50), ISNULL(D.ICONID, 1)), 1, 0, ''
            FROM FOLDERSTRUCTURE S, FOLDERSTRUCTURE D WHERE S.FOLDERID = @S AND D.FOLDERID = @D
        SET @SIDS = SUBSTRING(@SIDS, CHARINDEX(',', @SIDS) + 1, LEN(@SIDS) + 1)
        SET @DIDS = SUBSTRING(@DIDS, CHARINDEX(',', @DIDS) + 1, LEN(@DIDS) + 1)
    END
    RETURN
END
GO
-- 023 EvlaVia (WFDocsList): S, the reference documents (comma-separated file ids) of each step an instance reached.
CREATE FUNCTION DBO.WF_GETREFDOCSLIST (@INSTANCEID INT)
RETURNS TABLE
AS
RETURN (SELECT REFDOCSID_LOG AS S FROM WFINSTANCEDETAILS WHERE INSTANCEID = @INSTANCEID AND ISNULL(REFDOCSID_LOG, '') <> '')
GO
-- 023 EvlaVia's REST API: the ID of the profile named NAME (any case), '-1' when there is none.
CREATE FUNCTION DBO.GETPROFILEBYNAME (@NAME NVARCHAR(255))
RETURNS VARCHAR(6)
AS
BEGIN
    DECLARE @ID VARCHAR(6)
    SELECT @ID = PROFILEID FROM PROFILE WHERE UPPER(PROFILENAME) = UPPER(@NAME)
    RETURN ISNULL(@ID, '-1')
END
GO
-- 023 EvlaVia's REST API (SetSection, DV_CutCopy): the folder a file or folder is in; '-1' for a cabinet or an
-- unknown ID.
CREATE FUNCTION DBO.GETPARENTID (@ID VARCHAR(10))
RETURNS VARCHAR(10)
AS
BEGIN
    DECLARE @P VARCHAR(10)
    IF @ID LIKE 'FL%'
        SELECT @P = FOLDERID FROM CONTAINER WHERE FILEID = @ID
    ELSE
        SELECT @P = FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID = @ID
    IF ISNULL(@P, '0') = '0' SET @P = '-1'
    RETURN @P
END
GO
-- 023 EvlaVia's REST API (NewFolder, NewFile, CreateFolderPath, DV_CutCopy): 1 when the cabinet CABINETID is restricted
-- to a folder template (a CABINETRESTRICTION row whose template exists), as 009's IsCabinetRestricted counts them.
CREATE FUNCTION DBO.ISCABINETRESTRICTED (@CABINETID VARCHAR(10))
RETURNS BIT
AS
BEGIN
    IF EXISTS (SELECT 1 FROM CABINETRESTRICTION C INNER JOIN FOLDERTEMPLATEMASTER FT ON C.TEMPLATEID = FT.TEMPLATEID
               WHERE C.FOLDERID = @CABINETID) RETURN 1
    RETURN 0
END
GO
-- 023 EvlaVia's REST API (DV_GetNotes): the notes of the file or folder ID ('' when it has none).
CREATE FUNCTION DBO.GETNOTES (@ID VARCHAR(10))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @N NVARCHAR(MAX)
    IF @ID LIKE 'FL%'
        SELECT @N = NOTES FROM CONTAINER WHERE FILEID = @ID
    ELSE
        SELECT @N = NOTES FROM FOLDERSTRUCTURE WHERE FOLDERID = @ID
    RETURN ISNULL(@N, '')
END
GO
-- 023 EvlaVia (Common.IsDrawer), 009 and 013's IsDrawer: 1 when the folder FID is a cabinet (it has no parent folder).
CREATE FUNCTION DBO.ISDRAWER (@FID VARCHAR(10))
RETURNS BIT
AS
BEGIN
    IF EXISTS (SELECT 1 FROM FOLDERSTRUCTURE WHERE FOLDERID = @FID AND ISNULL(FOLDERHEADER, '0') = '0') RETURN 1
    RETURN 0
END
GO
-- 023 EvlaVia's audit trail (events under a location): the id path part of ABSOLUTENAMEPATH ('FD00000001\FD00000002').
CREATE FUNCTION DBO.IDPATH (@ID VARCHAR(10), @STATE CHAR(1))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @P NVARCHAR(MAX)
    SET @P = DBO.ABSOLUTENAMEPATH(@ID, @STATE)
    IF @P IS NULL RETURN NULL
    RETURN LEFT(@P, CHARINDEX('>', @P) - 1)
END
GO
-- 023 EvlaVia's signature request list (Main's FillSignatureRequestListing): the request's signers in their order,
-- comma-separated: their names, or (@EMAIL = 1) their addresses.
CREATE FUNCTION DBO.SIGNREQUEST_RECIPIENTLIST (@TOKENID NVARCHAR(255), @EMAIL BIT)
RETURNS NVARCHAR(MAX)
AS
BEGIN
    DECLARE @RESULT NVARCHAR(MAX), @ORD INT, @ONE NVARCHAR(255)
    SET @RESULT = ''
    SELECT @ORD = MIN(RECP_ORDER) FROM SIGNREQUEST_RECIPIENTS WHERE TOKENID = @TOKENID
    WHILE @ORD IS NOT NULL
    BEGIN
        SELECT TOP 1 @ONE = CASE WHEN @EMAIL = 1 THEN RECIPIENTEMAILID ELSE RECIPIENTNAME END FROM SIGNREQUEST_RECIPIENTS
        WHERE TOKENID = @TOKENID AND RECP_ORDER = @ORD
        SET @RESULT = CASE WHEN @RESULT = '' THEN ISNULL(@ONE, '') ELSE @RESULT + ', ' + ISNULL(@ONE, '') END
        SELECT @ORD = MIN(RECP_ORDER) FROM SIGNREQUEST_RECIPIENTS WHERE TOKENID = @TOKENID AND RECP_ORDER > @ORD
    END
    RETURN @RESULT
END
GO
-- ==== 023 EvlaVia, 015 tortaDex ====

-- The items of a list separated by @SEP, trimmed, one a row; empty ones are left out (023's task alert mail: the
-- documents of a new task).
CREATE FUNCTION DBO.SPLIT (@LIST NVARCHAR(MAX), @SEP NVARCHAR(10))
RETURNS @T TABLE (ITEM NVARCHAR(4000))
AS
BEGIN
    DECLARE @P INT
    SET @LIST = ISNULL(@LIST, '') + @SEP
    SET @P = CHARINDEX(@SEP, @LIST)
    WHILE @P > 0
    BEGIN
        IF @P > 1 INSERT INTO @T (ITEM) VALUES (LTRIM(RTRIM(SUBSTRING(@LIST, 1, @P - 1))))
        SET @LIST = SUBSTRING(@LIST, @P + LEN(@SEP), LEN(@LIST))
        SET @P = CHARINDEX(@SEP, @LIST)
    END
    RETURN
END
GO
-- 023 EvlaVia (SignRequest/Success: a folder's download): the names and contents of the files in folder FOLDERID and
-- in the folders below it; STATE 'N' leaves out the deleted ones (as ABSOLUTENAMEPATH's).
CREATE FUNCTION DBO.GETSUBFILEFOLDERDATA (@FOLDERID VARCHAR(10), @STATE CHAR(1))
RETURNS TABLE
AS
RETURN (SELECT C.FILENAME, C.DOCUMENT FROM CONTAINER C INNER JOIN FOLDERSTRUCTURE F ON F.FOLDERID = C.FOLDERID
        WHERE C.FOLDERID IN (SELECT FID FROM DBO.GETSUBFOLDERSID(@FOLDERID))
        AND (@STATE <> 'N' OR (C.FILEDELETEFLAG = 'N' AND F.FOLDERDELETEFLAG = 'N')))
GO
-- The suite's text of a key: the repository's root node (RN1) and the external users' root node (EXROOTNODE) as a new
-- database names them (015's updates), and the body of the web's task alert mail (TASKEMAILALERT: {0} what happened,
-- {1} who did it, {2} the task, {3} the date, {4} its documents); NULL for any other key.
CREATE FUNCTION DBO.GETKEYTAG (@KEY VARCHAR(50))
RETURNS NVARCHAR(MAX)
AS
BEGIN
    RETURN CASE @KEY WHEN 'RN1' THEN 'Repository' WHEN 'EXROOTNODE' THEN 'Document Vault'
        WHEN 'TASKEMAILALERT' THEN '<span style=''font-size:11.0pt;font-family:Calibri,sans-serif;color:black''><b>{0}</b><BR/>'
            + 'By: {1}<BR/>Task: {2}<BR/>Date: {3}<BR/><BR/></span>{4}' END
END
GO
