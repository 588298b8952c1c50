-- Default eForms of a new database. None ship with this version: the eForm tables start empty.
USE [DVSB]
GO
