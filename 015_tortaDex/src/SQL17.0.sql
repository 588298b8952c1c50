-- Release 17.0's table changes, run by the updater (UpdateScript) before the release's functions and procedures.
-- The tables of release 17.0 are those 014's DVSBTABLE.sql makes; this build knows no change to them from 16.0.
USE [DVSB]
GO
