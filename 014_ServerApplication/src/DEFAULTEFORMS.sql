-- Default rows of a new database: its eForms (none ship with this version: the eForm tables start empty) and,
-- below, the administrator, the settings rows and the other rows the parts read at start. Run by setup after DVSBPROC.sql.
USE [DVSB]

GO
-- ==== The other default rows of a new database ====

-- 014: the administrator (with the full name the workflow pages show) and the administrators group (frmLogin admits
-- members of GR0001 only); setup sets the
-- password afterwards (UPDATE USERMASTER SET PASSWARD=@PASSWARD WHERE USERID='UR0001').
INSERT INTO GROUPMASTER (GROUPID, GROUPNAME) VALUES ('GR0001', 'Administrators')

GO
INSERT INTO USERMASTER (USERID, USERNAME, FULLNAME, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN)
VALUES ('UR0001', 'ADMIN', 'Administrator', '1', 1, 0, 0, 0)

GO
INSERT INTO USERGROUP (GROUPID, USERID) VALUES ('GR0001', 'UR0001')

GO
-- 014: the one row of suite-wide settings.
INSERT INTO SETTING (SR_NO, COMPANYNAME) VALUES (1, '')

GO
-- 039: AD sign-in off.
INSERT INTO ADSETTINGS (ADENABLED) VALUES (0)

GO
-- Tags read at start: NFR (014 frmLogin), EFORMS (014 IsRegister updates it), ROOTNODE (the vault's root node: 055's
-- tree and look-in box, 014, 039), OUQUERY (039), OCRINPROCESS (the file the OCR service works on: 042 sets and clears
-- it, 002 reads it at each check).
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('NFR', 'FALSE')
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('EFORMS', '')
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('ROOTNODE', 'Repository')
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('OUQUERY', '-1')
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL, TAGPARAM) VALUES ('OCRINPROCESS', 'FALSE', NULL)

GO
-- 019: the mail account and alert settings (TAGCATEGORY 0) that RefreshEmailAlertFlags and the services read. A fresh
-- install has no mail account (SMTPHOST empty keeps alerts off) and uses classic SMTP; booleans are stored as the text
-- Convert.ToBoolean reads.
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL, TAGPARAM, TAGCATEGORY) VALUES
    ('SMTPHOST', '', NULL, 0), ('SMTPPORTNO', '25', NULL, 0), ('SMTPUSERNAME', '', NULL, 0), ('SMTPPWD', '', NULL, 0),
    ('ENABLEDSSL', 'False', NULL, 0), ('SENDEREMAIL', '', NULL, 0), ('SENDERNAME', '', NULL, 0), ('EMAILTO', '', NULL, 0),
    ('ENABLEEMAILALERT', 'False', NULL, 0), ('SMTPDISPLAYNAME', '', NULL, 0), ('CLIENTSIDEALERT', 'False', NULL, 0),
    ('EMAILCHECKFREQ', '5', NULL, 0), ('DISABLEONBEHALF', 'False', NULL, 0), ('MAILSERVERTYPE', '1', NULL, 0),
    ('OAUTH2DATA', '', NULL, 0), ('OAUTH2CONNECTED', 'False', NULL, 0), ('APPCLIENTID', '', NULL, 0),
    ('APPCLIENTPSWD', '', NULL, 0), ('SCHDBKP', 'False', 'False', 0), ('SERVICEDOWN', 'False', NULL, 0),
    ('DOCEXPORT', 'False', '100', 0)

GO
-- 039 dvLoginAttempts: failed logins before a user is locked (TAGVAL the count, TAGPARAM 'True' when on) and
-- the two-factor options ('TRUE'/'FALSE'; 2FA_REMEMBER the days a device is remembered, NULL for never).
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL, TAGPARAM) VALUES ('LOGINATTEMPTSCOUNT', '3', 'False')

GO
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('2FA_ENABLE', 'FALSE')

GO
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('2FA_EMAIL', 'FALSE')

GO
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('2FA_MOBILE', 'FALSE')

GO
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('2FA_REMEMBER', NULL)

GO
-- 015: a new database is at the current release, the last of the database updater's version history.
UPDATE SETTING SET DBVERSION = '17.0' WHERE SR_NO = 1

GO
-- 023: the web client's settings of the defaults user (UR0000, DEFAULTVALUE) and of the administrator (CURRENTVALUE)
-- that the explorer reads at its start: left panel width, logout after idle minutes, tasks in a new tab, document
-- preview shown and its width, profile panel shown and its width, search options on, tree sort order (0: date).
INSERT INTO USER_SETTINGS (USERID, TAGCODE, DEFAULTVALUE, CURRENTVALUE) VALUES
('UR0000', 'LEFTPANELWIDTH', '250', NULL), ('UR0000', 'WebLogOutOnBrowserIdle', '20', NULL), ('UR0000', 'ShowTaskInNewTab', '0', NULL),
('UR0000', 'WEBSHOWDOCUMENTPREVIEW', '1', NULL), ('UR0000', 'WebDocumentPreviewWidth', '400', NULL), ('UR0000', 'WebShowProfilePanel', '0', NULL),
('UR0000', 'WebProfilePanelWidth', '300', NULL), ('UR0000', 'General_EnableSearchOption', '1', NULL), ('UR0000', 'Tag123', '0', NULL),
('UR0001', 'LEFTPANELWIDTH', '250', '250'), ('UR0001', 'WebLogOutOnBrowserIdle', '20', '20'), ('UR0001', 'ShowTaskInNewTab', '0', '0'),
('UR0001', 'WEBSHOWDOCUMENTPREVIEW', '1', '1'), ('UR0001', 'WebDocumentPreviewWidth', '400', '400'), ('UR0001', 'WebShowProfilePanel', '0', '0'),
('UR0001', 'WebProfilePanelWidth', '300', '300'), ('UR0001', 'General_EnableSearchOption', '1', '1'), ('UR0001', 'Tag123', '0', '0')

GO
-- 023: the administrators group holds every one of the twelve folder rights (ClsSecurity.Fill_Security lists each
-- group with its GROUPRIGHT letters when a cabinet is created).
UPDATE GROUPMASTER SET GROUPRIGHT = 'YYYYYYYYYYYY' WHERE GROUPID = 'GR0001' AND GROUPRIGHT IS NULL
GO
-- 023 (NewCabinet, clsAudit): the default audit template AT00000000 with the name and events 015's Server Manager gives it.
INSERT INTO AUDITTEMPLATE (AUDITTEMPID, AUDITFLG) VALUES ('AT00000000', '00000010000110111101001000000')
INSERT INTO TEMPLATEMASTER (TEMPLATEID, TEMPNAME, TEMPDESC, TEMPTYPE, USERTEMPLATE) VALUES ('AT00000000', 'Track Movements', 'Tracks documents movements and deletes', 'AT', 1)
GO
-- 023: the everyone group: NewUser puts each new user in it ("blnaddevryonegroup"), a new workflow's initiators
-- start with it (WFNewWorkflow), Users_Groups and NewGroup keep it from being deleted or listed. Its own rights are
-- none (a new group's, 039), which AddSecurity ticks when it is picked.
INSERT INTO GROUPMASTER (GROUPID, GROUPNAME, GROUPRIGHT) VALUES ('GR0000', 'Everyone', 'NNNNNNNNNNNN')

GO
-- the administrator is in it, as each user who is not read-only (015's update to 10.0 puts the existing ones in it):
-- a workflow started by everyone (its initiators) is offered to him (WF_GETAVAILABLEWORKFLOWS)
INSERT INTO USERGROUP (GROUPID, USERID) VALUES ('GR0000', 'UR0001')
GO
-- 023 (ProfileSearch): the profile the profile search last used, at first none ("PF-999", any profile).
INSERT INTO USER_SETTINGS (USERID, TAGCODE, DEFAULTVALUE, CURRENTVALUE) VALUES
('UR0000', 'Advance_Search_Profile_Value', 'PF-999', NULL), ('UR0001', 'Advance_Search_Profile_Value', 'PF-999', 'PF-999')
GO
-- 023 (CreateSignRequest): whether the sender is notified of his signature requests' progress (the page reads it
-- on opening and stores the sender's last choice), for the defaults user and the administrator.
INSERT INTO USER_SETTINGS (USERID, TAGCODE, DEFAULTVALUE, CURRENTVALUE) VALUES
('UR0000', 'SignatureReqNotifyAllUsers', 'false', NULL), ('UR0001', 'SignatureReqNotifyAllUsers', 'false', 'false')
GO
-- 017/023: the web site's address ('-1' until the installer or the site settings store one) and the name of the
-- external users' root node in the web client's tree; UPDATESERVERSETTINGS, which saves both, only rewrites a row.
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('WEBHOST', '-1')
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('EXTNODENAME', 'Document Vault')
GO
-- 023 (Main's preview panel): the largest PDF, in bytes as CONTAINER.FILESIZE, the web client previews (larger ones
-- show "too large to preview"); 30 MB, the site's upload limit.
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('MAXPDFSIZEWEBPREVIEW', '31457280')
GO
-- 023 (Default.aspx, the REST API's logins): the administrator may enter the web client; nothing in the suite's
-- user editors sets USERMASTER.ALLOWWEBACCESS, so without it no one could sign in to a new repository's web client.
UPDATE USERMASTER SET ALLOWWEBACCESS = 1 WHERE USERID = 'UR0001'
GO
-- 055 (frmOpenvault's start): the repository dialog's window size (none kept yet: it opens maximized) and its
-- searched folders and file names (none yet), for the defaults user.
INSERT INTO USER_SETTINGS (USERID, TAGCODE, DEFAULTVALUE, CURRENTVALUE) VALUES
('UR0000', 'OpenVaultWindowSize', '0,0,0,0,0', NULL), ('UR0000', 'ModifiedFolderSearch', '', NULL), ('UR0000', 'ModifiedFilenameWithPath', '', NULL)
GO
-- 009 (the import dialog's Add): the folder its file dialog opens at, none yet (the dialog then opens at the Desktop)
INSERT INTO USER_SETTINGS (USERID, TAGCODE, DEFAULTVALUE, CURRENTVALUE) VALUES ('UR0000', 'DEFAULTLOCATION', '', NULL)
GO
-- 010/012/043 (ThisAddIn's start reads both; a missing row reads as -1, i.e. on): the Office saving options as the
-- Server Manager shows a new repository's (frmServer: local save allowed, save override off).
INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES ('MSOFFICERMVLOCALSAVE', 'FALSE'), ('MSOFFICESAVEOVERRIDE', 'FALSE')
GO
-- 015 (its database update gives each user a 'SearchOptions' row keyed by the user's ID, with these values): the
-- administrator's search options, which the web client's search box (Main's btnSearchMain_Click) and Options read.
INSERT INTO SAVESEARCH (SSNO, SSNAME, CONDFLG, SFNAME, SDESC, SCONT, SVERSION, SPATH, FILECREATED, CHECKEDBY, FROM_DT,
    THROUGH_DT, FILEMODE, DAYS, SIZEMODE, FSIZE, OWNERID, SPROFILE, STEXT, VERSION, SEARCHTEXT, SNOTE, FLAGNAME,
    SFOLDERFILE, SOWNER, SECURITY, TYPEOFSEARCH, SHOWCRITERIA)
VALUES ('UR0001', 'SearchOptions', '0', 'Y', 'Y', 'N', 'N', 'FOCUSEDFOLDER', 'N', 'N', NULL, NULL, NULL, NULL,
    NULL, NULL, NULL, '0', NULL, NULL, NULL, 'Y', NULL, 1, 'UR0001', '0', '1', 'N')
GO
