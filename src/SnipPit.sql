-- SnipPit database schema. A DBA runs this once on the SQL Server, then creates a SQL login
-- (and database user) for each author: in auto-author mode the Windows user name, with the
-- password from line 3 of SnipPit.ini.
CREATE DATABASE SnipPit
GO
USE SnipPit
GO
CREATE TABLE Authors (
    Author nvarchar(32) NOT NULL PRIMARY KEY
);
CREATE TABLE Languages (
    Language nvarchar(32) NOT NULL PRIMARY KEY
);
CREATE TABLE Snippets (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Name nvarchar(255) NOT NULL,
    Author nvarchar(32) NOT NULL,
    Language nvarchar(32) NOT NULL,
    Private bit NOT NULL DEFAULT 0,
    Description nvarchar(max) NULL,
    Notes nvarchar(max) NULL,
    Created datetime NOT NULL DEFAULT getdate(),
    Code nvarchar(max) NULL
);
CREATE TABLE Keywords (
    ID int NOT NULL REFERENCES Snippets (ID) ON DELETE CASCADE,
    Keyword nvarchar(255) NOT NULL
);
GO
-- One row for each keyword of a snippet, and one row with a NULL keyword for a snippet that has
-- none, so that a search without keywords finds it too.
CREATE VIEW SnippetsKeywords AS
SELECT Snippets.ID, Snippets.Name, Snippets.Author, Snippets.Language, Snippets.Description,
       Snippets.Notes, Snippets.Created, Snippets.Code, Snippets.Private, Keywords.Keyword
FROM Snippets LEFT JOIN Keywords ON Keywords.ID = Snippets.ID
GO
