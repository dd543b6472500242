-- The schema of vbtocs2.mdb: the tables, views, saved queries and seed rows that the converter,
-- its programs and the results browser use. The build runs this script with sqlite3 to make the
-- database beside the programs; the JetOleDb stand-in opens it in place of the Access database.
-- Access types are declared as: AutoNumber INTEGER PRIMARY KEY AUTOINCREMENT, Long INTEGER,
-- Text VARCHAR(255), Memo LONGTEXT, Yes/No BOOLEAN, Double DOUBLE, Date/Time DATETIME. Names that
-- Jet looks up (file, project and group names, error codes) compare without regard to case, as in
-- Jet. Number fields default to 0 and Yes/No fields to False, as in Access.

PRAGMA foreign_keys = OFF;
BEGIN;

CREATE TABLE Project (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Name VARCHAR(255) COLLATE NOCASE,
    NameWithoutDirectory VARCHAR(255) COLLATE NOCASE,
    ProjectStatusId INTEGER NOT NULL DEFAULT 1,
    TargetProjectName VARCHAR(255),
    ElapsedTime DOUBLE DEFAULT 0,
    FinalPassNbr INTEGER DEFAULT 0,
    LastConvertedDate DATETIME,
    VBLinesOfCode INTEGER DEFAULT 0,
    CSLinesOfCode INTEGER DEFAULT 0,
    CSLinesInError INTEGER DEFAULT 0,
    PctAccurate DOUBLE DEFAULT 0,
    Notes INTEGER DEFAULT 0,
    Problems INTEGER DEFAULT 0,
    Errors INTEGER DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE File (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Name VARCHAR(255) COLLATE NOCASE UNIQUE,
    NameWithoutDirectory VARCHAR(255) COLLATE NOCASE,
    VBLinesOfCode INTEGER DEFAULT 0,
    CSLinesOfCode INTEGER DEFAULT 0,
    CSLinesInError INTEGER DEFAULT 0,
    PctAccurate DOUBLE DEFAULT 0,
    Notes INTEGER DEFAULT 0,
    Problems INTEGER DEFAULT 0,
    Errors INTEGER DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE ProjectFile (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectId INTEGER DEFAULT 0,
    FileId INTEGER DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE ProjectGroup (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    Name VARCHAR(255) COLLATE NOCASE UNIQUE,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE ProjectGroupProject (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectGroupId INTEGER DEFAULT 0,
    ProjectId INTEGER DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

-- The project groups that vbtocscmd /WEB converts.
CREATE TABLE WebProjectGroup (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectGroupId INTEGER DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE ProjectStatus (
    Id INTEGER PRIMARY KEY,
    Description VARCHAR(255),
    ImageIndex INTEGER DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE Problem (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectId INTEGER DEFAULT 0,
    FileId INTEGER DEFAULT 0,
    ProblemTypeId INTEGER DEFAULT 0,
    LineNumber INTEGER DEFAULT 0,
    Line LONGTEXT,
    LongDescription LONGTEXT,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE ProblemType (
    Id INTEGER PRIMARY KEY,
    ShortDescription VARCHAR(255),
    LongDescription LONGTEXT NOT NULL,
    ProblemSeverityId INTEGER DEFAULT 0,
    ProblemLevelId INTEGER DEFAULT 0,
    Level VARCHAR(255),
    Active BOOLEAN NOT NULL DEFAULT 0,
    ShowResults BOOLEAN NOT NULL DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE ProblemSeverity (
    Id INTEGER PRIMARY KEY,
    Description VARCHAR(255),
    ImageIndex INTEGER DEFAULT 0,
    ShowWarningMessage BOOLEAN NOT NULL DEFAULT 0,
    WarningMessage LONGTEXT,
    WarningTitle VARCHAR(255),
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE ProblemLevel (
    Id INTEGER PRIMARY KEY,
    Description VARCHAR(255),
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE CompilerError (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    ProjectId INTEGER DEFAULT 0,
    FileId INTEGER DEFAULT 0,
    CompilerErrorTypeId INTEGER DEFAULT 0,
    PassNbr INTEGER DEFAULT 0,
    [Column] INTEGER DEFAULT 0,
    ErrorNumber VARCHAR(255),
    ErrorText LONGTEXT,
    FileName VARCHAR(255),
    IsWarning BOOLEAN NOT NULL DEFAULT 0,
    LineNbr INTEGER DEFAULT 0,
    VBLineNbr INTEGER DEFAULT 0,
    VBLineText LONGTEXT,
    BeforeLineText LONGTEXT,
    AfterLineText LONGTEXT,
    Fixed BOOLEAN NOT NULL DEFAULT 0,
    FixMethod INTEGER DEFAULT 0,
    NbrUsedLines INTEGER DEFAULT 0,
    NbrAvailableLines INTEGER DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE CompilerErrorType (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    ErrorCode VARCHAR(255) COLLATE NOCASE UNIQUE,
    IsWarning BOOLEAN NOT NULL DEFAULT 0,
    CompilerErrorSeverityId INTEGER DEFAULT 0,
    ErrorMessage VARCHAR(255) DEFAULT '',
    RecommendedAction VARCHAR(255) DEFAULT '',
    URL VARCHAR(255) DEFAULT '',
    WarningLevel INTEGER DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE CompilerErrorSeverity (
    Id INTEGER PRIMARY KEY,
    Description VARCHAR(255),
    ImageIndex INTEGER DEFAULT 0,
    WarningLevel INTEGER DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE ConversionNote (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    ConversionNoteTypeId INTEGER DEFAULT 0,
    CompilerErrorId INTEGER DEFAULT 0,
    FileId INTEGER DEFAULT 0,
    ProjectId INTEGER DEFAULT 0,
    LineNbr INTEGER DEFAULT 0,
    BeforeLineText LONGTEXT,
    AfterLineText LONGTEXT,
    VBLineNbr INTEGER DEFAULT 0,
    VBLineText LONGTEXT,
    GetLinesFromCompilerError BOOLEAN NOT NULL DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE ConversionNoteType (
    Id INTEGER PRIMARY KEY,
    ShortDescription VARCHAR(255),
    LongDescription LONGTEXT,
    ConversionNoteSeverityId INTEGER DEFAULT 0,
    CompilerErrorTypeId INTEGER DEFAULT 0,
    Active BOOLEAN NOT NULL DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE ConversionNoteSeverity (
    Id INTEGER PRIMARY KEY,
    Description VARCHAR(255),
    ImageIndex INTEGER DEFAULT 0,
    CreatedDate DATETIME DEFAULT (datetime('now', 'localtime')));

CREATE TABLE SideBySideCode (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    VBLineNbr INTEGER DEFAULT 0,
    VBLineText LONGTEXT,
    CSLineNbr INTEGER DEFAULT 0,
    CSLineText LONGTEXT);

CREATE TABLE ProgramOptions (
    Id INTEGER PRIMARY KEY,
    AlertOnSeverityLevelId INTEGER NOT NULL DEFAULT 0);

-- One row per converted VB file: pairs "original line,target line," of the file.
CREATE TABLE linecrossref (
    vbfilename VARCHAR(255) COLLATE NOCASE,
    linecrossref LONGTEXT);

-- The saved queries that commands of CommandType.StoredProcedure run by name, as Jet runs the
-- saved queries of an Access database. Their parameters are ? placeholders, bound in order.
CREATE TABLE SavedQuery (
    Name VARCHAR(64) COLLATE NOCASE PRIMARY KEY,
    SqlText LONGTEXT NOT NULL);

-- VIEWS (the queries that the report SQL selects from)

-- Projects with their status text. Problems and Notes come out as "p.Problems" and "p.Notes",
-- the names the project list report reads them by (it adds its own Problems and Notes columns).
CREATE VIEW vprojects AS
SELECT p.Id, p.Name AS ProjectName, p.NameWithoutDirectory AS ProjectNameWithoutDirectory,
       ps.Description AS ProjectStatus, p.ProjectStatusId,
       p.VBLinesOfCode AS [VB Lines], p.CSLinesOfCode AS [C# Lines], p.Errors AS [C# Compiler Errors],
       p.Problems AS [p.Problems], p.Notes AS [p.Notes], p.CSLinesInError AS LinesInError,
       p.PctAccurate, p.ElapsedTime, p.LastConvertedDate, p.TargetProjectName
FROM Project p JOIN ProjectStatus ps ON ps.Id = p.ProjectStatusId;

CREATE VIEW vproblems AS
SELECT pb.Id, pb.ProjectId, pb.FileId, pb.ProblemTypeId, ps.Id AS SeverityId, ps.ImageIndex,
       ps.Description AS Severity, pt.ShortDescription AS Problem, f.NameWithoutDirectory AS File,
       p.NameWithoutDirectory AS ProjectNameWithoutDirectory, pb.LineNumber, pb.Line, pb.LongDescription
FROM Problem pb
JOIN ProblemType pt ON pt.Id = pb.ProblemTypeId
JOIN ProblemSeverity ps ON ps.Id = pt.ProblemSeverityId
JOIN Project p ON p.Id = pb.ProjectId
LEFT JOIN File f ON f.Id = pb.FileId;

CREATE VIEW vnotes AS
SELECT n.Id, n.ProjectId, n.FileId, n.ConversionNoteTypeId, ns.Id AS SeverityId, ns.ImageIndex,
       ns.Description AS Severity, nt.ShortDescription AS NoteType, f.NameWithoutDirectory AS FileName,
       p.NameWithoutDirectory AS ProjectNameWithoutDirectory, nt.LongDescription AS Description,
       n.VBLineNbr, n.VBLineText, n.LineNbr, n.BeforeLineText, n.AfterLineText
FROM ConversionNote n
JOIN ConversionNoteType nt ON nt.Id = n.ConversionNoteTypeId
JOIN ConversionNoteSeverity ns ON ns.Id = nt.ConversionNoteSeverityId
JOIN Project p ON p.Id = n.ProjectId
LEFT JOIN File f ON f.Id = n.FileId;

-- The compiler errors and warnings of each project's final compile. File is the path of the C#
-- file. The project and file ids also come out as "c.ProjectId" and "c.FileId", and the error
-- number as "e.Error Nbr", the names by which the error reports select and sort.
CREATE VIEW vcompilererrors AS
SELECT c.Id, c.ProjectId, c.FileId, c.ProjectId AS [c.ProjectId], c.FileId AS [c.FileId],
       c.CompilerErrorTypeId, s.Id AS SeverityId, s.ImageIndex, s.Description AS Severity,
       c.ErrorNumber AS [Error Nbr], c.ErrorNumber AS [e.Error Nbr], c.ErrorText AS [Error Message],
       c.FileName AS File, f.NameWithoutDirectory AS VBFile,
       c.LineNbr AS [C# Line Nbr], c.AfterLineText AS [C# Line Text],
       c.VBLineNbr AS [VB Line Nbr], c.VBLineText AS [VB Line Text],
       p.NameWithoutDirectory AS ProjectNameWithoutDirectory, c.PassNbr, c.IsWarning
FROM CompilerError c
JOIN Project p ON p.Id = c.ProjectId AND c.PassNbr = p.FinalPassNbr
LEFT JOIN CompilerErrorType t ON t.Id = c.CompilerErrorTypeId
LEFT JOIN CompilerErrorSeverity s ON s.Id = t.CompilerErrorSeverityId
LEFT JOIN File f ON f.Id = c.FileId;

CREATE VIEW projectgroupweb AS
SELECT w.ProjectGroupId, pg.Name
FROM WebProjectGroup w JOIN ProjectGroup pg ON pg.Id = w.ProjectGroupId;

-- SAVED QUERIES (parameters in the order the callers pass them)

INSERT INTO SavedQuery (Name, SqlText) VALUES
-- Problems
('InsertProjectProblem', 'insert into Problem (ProjectId, ProblemTypeId, LongDescription, FileId, LineNumber, Line) values (?, ?, ?, 0, 0, '''')'),
('InsertFileProblem', 'insert into Problem (ProjectId, ProblemTypeId, FileId, LongDescription, LineNumber, Line) values (?, ?, ?, ?, 0, '''')'),
('InsertLineProblem', 'insert into Problem (ProjectId, ProblemTypeId, FileId, LineNumber, Line, LongDescription) values (?, ?, ?, ?, ?, ?)'),
('DeleteProjectProblems', 'delete from Problem where ProjectId = ?'),
('GetProblemSeverity', 'select ProblemSeverityId from ProblemType where Id = ?'),
('GetProblem', 'select * from Problem where Id = ?'),
('GetNbrProblems', 'select count(*) from Problem where ProjectId = ?'),
('GetNbrProblemsForFile', 'select count(*) from Problem where ProjectId = ? and FileId = ?'),
('GetNbrCriticalProblems', 'select count(*) from Problem pb join ProblemType pt on pt.Id = pb.ProblemTypeId where pb.ProjectId = ? and pt.ProblemSeverityId = 1'),
-- Files and projects
('FindFile', 'select Id from File where Name = ?'),
('InsertFile', 'insert into File (Name, NameWithoutDirectory) values (?, ?)'),
('FindProject', 'select Id from Project where Name = ?'),
('FindProjectWithoutDirectory', 'select Id from Project where NameWithoutDirectory = ?'),
('InsertProject', 'insert into Project (Name, NameWithoutDirectory, ProjectStatusId) values (?, ?, 1)'),
('GetProjectFileRelations', 'select FileId from ProjectFile where ProjectId = ?'),
('InsertProjectFile', 'insert into ProjectFile (ProjectId, FileId) values (?, ?)'),
('DeleteProjectFile', 'delete from ProjectFile where ProjectId = ? and FileId = ?'),
('UpdateFile', 'update File set VBLinesOfCode = p.vb, CSLinesOfCode = p.cs, CSLinesInError = p.cs_err, PctAccurate = p.pct, Notes = p.notes, Problems = p.problems, Errors = p.errors from (select ? as id, ? as vb, ? as cs, ? as cs_err, ? as pct, ? as notes, ? as problems, ? as errors) as p where File.Id = p.id'),
('UpdateProjectConversionStats', 'update Project set ElapsedTime = p.elapsed from (select ? as id, ? as elapsed) as p where Project.Id = p.id'),
('UpdateProjectLastConvertedDate', 'update Project set LastConvertedDate = Now() where Id = ?'),
('UpdateProjectStatus', 'update Project set ProjectStatusId = p.status from (select ? as id, ? as status) as p where Project.Id = p.id'),
('UpdateProjectTargetProjectName', 'update Project set TargetProjectName = p.name from (select ? as id, ? as name) as p where Project.Id = p.id'),
('UpdateProjectFinalPassNbr', 'update Project set FinalPassNbr = p.pass from (select ? as id, ? as pass) as p where Project.Id = p.id'),
('GetFilesInProject', 'select f.NameWithoutDirectory as FileName, f.VBLinesOfCode, f.CSLinesOfCode, f.Problems, f.Notes, f.Errors from ProjectFile pf join File f on f.Id = pf.FileId where pf.ProjectId = ? order by f.NameWithoutDirectory'),
-- Compiler errors
('DeleteProjectCompilerErrors', 'delete from CompilerError where ProjectId = ?'),
('GetCompilerErrorTypes', 'select Id, ErrorCode from CompilerErrorType'),
('InsertCompilerErrorType', 'insert into CompilerErrorType (ErrorCode, IsWarning, CompilerErrorSeverityId) select upper(trim(p.code)), p.warning, case when p.warning then 2 else 1 end from (select ? as code, ? as warning) as p'),
('InsertCompilerError', 'insert into CompilerError (ProjectId, FileId, CompilerErrorTypeId, PassNbr, [Column], ErrorNumber, ErrorText, FileName, IsWarning, LineNbr, VBLineNbr, VBLineText, BeforeLineText, AfterLineText) select *, p.line_text from (select ? as project_id, ? as file_id, ? as type_id, ? as pass_nbr, ? as col, ? as error_number, ? as error_text, ? as file_name, ? as is_warning, ? as line_nbr, ? as vb_line_nbr, ? as vb_line_text, ? as line_text) as p'),
('GetMaxCompilerError', 'select max(Id) from CompilerError'),
('GetIdentity', 'select last_insert_rowid()'),
('GetCompilerError', 'select * from CompilerError where Id = ?'),
('UpdateCompilerErrorForFix', 'update CompilerError set Fixed = 1, FixMethod = p.fix_method, BeforeLineText = p.before_text, AfterLineText = p.after_text, NbrUsedLines = p.used, NbrAvailableLines = p.available from (select ? as id, ? as fix_method, ? as before_text, ? as after_text, ? as used, ? as available) as p where CompilerError.Id = p.id'),
('GetLineFixHistory', 'select h.Id from CompilerError c join CompilerError h on h.ProjectId = c.ProjectId and h.FileName = c.FileName and h.VBLineNbr = c.VBLineNbr and (c.VBLineNbr <> 0 or h.LineNbr = c.LineNbr) where c.Id = ? order by h.PassNbr, h.Id'),
('GetNbrCompilerErrors', 'select count(*) from CompilerError c join Project p on p.Id = c.ProjectId and c.PassNbr = p.FinalPassNbr where c.ProjectId = ? and c.IsWarning = 0'),
('GetNbrCompilerErrorsForFile', 'select count(*) from CompilerError c join Project p on p.Id = c.ProjectId and c.PassNbr = p.FinalPassNbr where c.ProjectId = ? and c.FileId = ? and c.IsWarning = 0'),
-- Conversion notes
('DeleteProjectConversionNotes', 'delete from ConversionNote where ProjectId = ?'),
('InsertConversionNote', 'insert into ConversionNote (ConversionNoteTypeId, CompilerErrorId, FileId, ProjectId, LineNbr, BeforeLineText, AfterLineText, VBLineNbr, VBLineText, GetLinesFromCompilerError) values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?)'),
('GetConversionNotesForCompilerError', 'select Id, GetLinesFromCompilerError from ConversionNote where CompilerErrorId = ?'),
('UpdateConversionNoteLineData', 'update ConversionNote set LineNbr = p.line_nbr, BeforeLineText = p.before_text, AfterLineText = p.after_text, VBLineNbr = p.vb_line_nbr, VBLineText = p.vb_line_text from (select ? as id, ? as line_nbr, ? as before_text, ? as after_text, ? as vb_line_nbr, ? as vb_line_text) as p where ConversionNote.Id = p.id'),
('GetNbrNotes', 'select count(*) from ConversionNote where ProjectId = ?'),
('GetNbrNotesForFile', 'select count(*) from ConversionNote where ProjectId = ? and FileId = ?'),
('InsertSideBySideCode', 'insert into SideBySideCode (VBLineNbr, VBLineText, CSLineNbr, CSLineText) values (?, ?, ?, ?)'),
('DeleteSideBySideCode', 'delete from SideBySideCode'),
-- Project groups
('InsertProjectGroup', 'insert into ProjectGroup (Name) values (?)'),
('GetProjectGroupNamed', 'select Id from ProjectGroup where Name = ?'),
('GetProjectGroups', 'select Id, Name from ProjectGroup order by Name'),
('GetProjectsInProjectGroup', 'select p.Id, ps.Description as ProjectStatus, ps.ImageIndex as Image_Index, p.NameWithoutDirectory as ProjectNameWithoutDirectory, p.Name as ProjectName, p.VBLinesOfCode as [VB Lines], p.CSLinesOfCode as [C# Lines], p.Problems, p.Notes, p.CSLinesInError as LinesInError, p.PctAccurate from ProjectGroupProject pgp join Project p on p.Id = pgp.ProjectId join ProjectStatus ps on ps.Id = p.ProjectStatusId where pgp.ProjectGroupId = ? order by p.NameWithoutDirectory'),
('GetProjectGroupProject', 'select * from ProjectGroupProject where ProjectGroupId = ? and ProjectId = ?'),
('InsertProjectGroupProject', 'insert into ProjectGroupProject (ProjectGroupId, ProjectId) values (?, ?)'),
('DeleteProjectGroupProject', 'delete from ProjectGroupProject where ProjectGroupId = ? and ProjectId = ?'),
('DeleteProjectGroupProjectsForProjectGroup', 'delete from ProjectGroupProject where ProjectGroupId = ?'),
('DeleteProjectGroup', 'delete from ProjectGroup where Id = ?'),
('SaveProjectGroupAs', 'insert into ProjectGroupProject (ProjectGroupId, ProjectId) select p.new_id, pgp.ProjectId from (select ? as orig_id, ? as new_id) as p join ProjectGroupProject pgp on pgp.ProjectGroupId = p.orig_id'),
('UpdateProjectGroupName', 'update ProjectGroup set Name = p.name from (select ? as id, ? as name) as p where ProjectGroup.Id = p.id'),
-- Options
('GetProgramOptions', 'select Id, AlertOnSeverityLevelId from ProgramOptions'),
('UpdateProgramOptions', 'update ProgramOptions set AlertOnSeverityLevelId = ?');

-- Results browser. Count queries give (category id, image index, label, count); detail and All
-- queries give (record id, image index, columns shown) and take the category id as their last
-- parameter (All queries ignore it). Project view: project_id; file view: project_id, file_id.
INSERT INTO SavedQuery (Name, SqlText) VALUES
('VBLinesByFile', 'select f.Id, case when f.NameWithoutDirectory like ''%.vb'' then 0 else 9 end, f.NameWithoutDirectory, f.VBLinesOfCode from ProjectFile pf join File f on f.Id = pf.FileId where pf.ProjectId = ? order by f.NameWithoutDirectory'),
('GetFileSummary', 'select f.Id, case when f.NameWithoutDirectory like ''%.vb'' then 0 else 9 end as ImageIndex, case when f.NameWithoutDirectory like ''%.vb'' then ''Convert'' else ''Copy'' end as Action, f.NameWithoutDirectory as File, f.VBLinesOfCode as [VB Lines], f.CSLinesOfCode as [C# Lines], f.Problems, f.Notes, f.CSLinesInError as [Lines in Error], f.PctAccurate as [Pct Accurate] from ProjectFile pf join File f on f.Id = pf.FileId where pf.ProjectId = ? order by f.NameWithoutDirectory'),
-- Problems of a project
('ProblemCountsBySeverity', 'select SeverityId, ImageIndex, Severity, count(*) as Problems from vproblems where ProjectId = ? group by SeverityId order by SeverityId'),
('ProblemsForSeverity', 'select Id, ImageIndex, Severity, Problem, File, LineNumber as [Line Nbr], Line from vproblems where ProjectId = ? and SeverityId = ? order by File, LineNumber'),
('ProblemsForAllSeverities', 'select Id, ImageIndex, Severity, Problem, File, LineNumber as [Line Nbr], Line from vproblems where ProjectId = ? order by SeverityId, File, LineNumber'),
('ProblemCountsByFile', 'select FileId, 0, coalesce(File, ProjectNameWithoutDirectory), count(*) as Problems from vproblems where ProjectId = ? group by FileId order by File'),
('ProblemsForFile', 'select Id, ImageIndex, Severity, Problem, File, LineNumber as [Line Nbr], Line from vproblems where ProjectId = ? and FileId = ? order by LineNumber'),
('ProblemsForAllFiles', 'select Id, ImageIndex, Severity, Problem, File, LineNumber as [Line Nbr], Line from vproblems where ProjectId = ? order by File, LineNumber'),
('ProblemCountsByType', 'select ProblemTypeId, ImageIndex, Problem, count(*) as Problems from vproblems where ProjectId = ? group by ProblemTypeId order by Problem'),
('ProblemsForType', 'select Id, ImageIndex, Severity, Problem, File, LineNumber as [Line Nbr], Line from vproblems where ProjectId = ? and ProblemTypeId = ? order by File, LineNumber'),
('ProblemsForAllTypes', 'select Id, ImageIndex, Severity, Problem, File, LineNumber as [Line Nbr], Line from vproblems where ProjectId = ? order by Problem, File, LineNumber'),
-- Conversion notes of a project
('NoteCountsBySeverity', 'select SeverityId, ImageIndex, Severity, count(*) as Notes from vnotes where ProjectId = ? group by SeverityId order by SeverityId'),
('NotesForSeverity', 'select Id, ImageIndex, Severity, NoteType as [Note Type], FileName as File, VBLineNbr as [VB Line Nbr], VBLineText as [VB Line], LineNbr as [C# Line Nbr], AfterLineText as [C# Line] from vnotes where ProjectId = ? and SeverityId = ? order by FileName, LineNbr'),
('NotesForAllSeverities', 'select Id, ImageIndex, Severity, NoteType as [Note Type], FileName as File, VBLineNbr as [VB Line Nbr], VBLineText as [VB Line], LineNbr as [C# Line Nbr], AfterLineText as [C# Line] from vnotes where ProjectId = ? order by SeverityId, FileName, LineNbr'),
('NoteCountsByFile', 'select FileId, 0, coalesce(FileName, ProjectNameWithoutDirectory), count(*) as Notes from vnotes where ProjectId = ? group by FileId order by FileName'),
('NotesForFile', 'select Id, ImageIndex, Severity, NoteType as [Note Type], FileName as File, VBLineNbr as [VB Line Nbr], VBLineText as [VB Line], LineNbr as [C# Line Nbr], AfterLineText as [C# Line] from vnotes where ProjectId = ? and FileId = ? order by LineNbr'),
('NotesForAllFiles', 'select Id, ImageIndex, Severity, NoteType as [Note Type], FileName as File, VBLineNbr as [VB Line Nbr], VBLineText as [VB Line], LineNbr as [C# Line Nbr], AfterLineText as [C# Line] from vnotes where ProjectId = ? order by FileName, LineNbr'),
('NoteCountsByType', 'select ConversionNoteTypeId, ImageIndex, NoteType, count(*) as Notes from vnotes where ProjectId = ? group by ConversionNoteTypeId order by NoteType'),
('NotesForType', 'select Id, ImageIndex, Severity, NoteType as [Note Type], FileName as File, VBLineNbr as [VB Line Nbr], VBLineText as [VB Line], LineNbr as [C# Line Nbr], AfterLineText as [C# Line] from vnotes where ProjectId = ? and ConversionNoteTypeId = ? order by FileName, LineNbr'),
('NotesForAllTypes', 'select Id, ImageIndex, Severity, NoteType as [Note Type], FileName as File, VBLineNbr as [VB Line Nbr], VBLineText as [VB Line], LineNbr as [C# Line Nbr], AfterLineText as [C# Line] from vnotes where ProjectId = ? order by NoteType, FileName, LineNbr'),
-- Compiler errors of a project's final compile
('CompilerErrorCountsBySeverity', 'select SeverityId, ImageIndex, Severity, count(*) as Errors from vcompilererrors where ProjectId = ? group by SeverityId order by SeverityId'),
('CompilerErrorsForSeverity', 'select Id, ImageIndex, Severity, [Error Nbr], [Error Message], VBFile as File, [C# Line Nbr], [VB Line Nbr] from vcompilererrors where ProjectId = ? and SeverityId = ? order by VBFile, [C# Line Nbr]'),
('CompilerErrorsForAllSeverities', 'select Id, ImageIndex, Severity, [Error Nbr], [Error Message], VBFile as File, [C# Line Nbr], [VB Line Nbr] from vcompilererrors where ProjectId = ? order by SeverityId, VBFile, [C# Line Nbr]'),
('CompilerErrorCountsByFile', 'select FileId, 0, coalesce(VBFile, File), count(*) as Errors from vcompilererrors where ProjectId = ? group by FileId order by VBFile'),
('CompilerErrorsForFile', 'select Id, ImageIndex, Severity, [Error Nbr], [Error Message], VBFile as File, [C# Line Nbr], [VB Line Nbr] from vcompilererrors where ProjectId = ? and FileId = ? order by [C# Line Nbr]'),
('CompilerErrorsForAllFiles', 'select Id, ImageIndex, Severity, [Error Nbr], [Error Message], VBFile as File, [C# Line Nbr], [VB Line Nbr] from vcompilererrors where ProjectId = ? order by VBFile, [C# Line Nbr]'),
('CompilerErrorCountsByErrorCode', 'select CompilerErrorTypeId, ImageIndex, [Error Nbr], count(*) as Errors from vcompilererrors where ProjectId = ? group by CompilerErrorTypeId order by [Error Nbr]'),
('CompilerErrorsForErrorCode', 'select Id, ImageIndex, Severity, [Error Nbr], [Error Message], VBFile as File, [C# Line Nbr], [VB Line Nbr] from vcompilererrors where ProjectId = ? and CompilerErrorTypeId = ? order by VBFile, [C# Line Nbr]'),
('CompilerErrorsForAllErrorCodes', 'select Id, ImageIndex, Severity, [Error Nbr], [Error Message], VBFile as File, [C# Line Nbr], [VB Line Nbr] from vcompilererrors where ProjectId = ? order by [Error Nbr], VBFile, [C# Line Nbr]'),
-- Problems of one file
('ProblemCountsBySeverityForFile', 'select SeverityId, ImageIndex, Severity, count(*) as Problems from vproblems where ProjectId = ? and FileId = ? group by SeverityId order by SeverityId'),
('ProblemsForSeverityForFile', 'select Id, ImageIndex, Severity, Problem, LineNumber as [Line Nbr], Line from vproblems where ProjectId = ? and FileId = ? and SeverityId = ? order by LineNumber'),
('ProblemsForAllSeveritiesForFile', 'select Id, ImageIndex, Severity, Problem, LineNumber as [Line Nbr], Line from vproblems where ProjectId = ? and FileId = ? order by SeverityId, LineNumber'),
('ProblemCountsByTypeForFile', 'select ProblemTypeId, ImageIndex, Problem, count(*) as Problems from vproblems where ProjectId = ? and FileId = ? group by ProblemTypeId order by Problem'),
('ProblemsForTypeForFile', 'select Id, ImageIndex, Severity, Problem, LineNumber as [Line Nbr], Line from vproblems where ProjectId = ? and FileId = ? and ProblemTypeId = ? order by LineNumber'),
('ProblemsForAllTypesForFile', 'select Id, ImageIndex, Severity, Problem, LineNumber as [Line Nbr], Line from vproblems where ProjectId = ? and FileId = ? order by Problem, LineNumber'),
-- Conversion notes of one file
('NoteCountsBySeverityForFile', 'select SeverityId, ImageIndex, Severity, count(*) as Notes from vnotes where ProjectId = ? and FileId = ? group by SeverityId order by SeverityId'),
('NotesForSeverityForFile', 'select Id, ImageIndex, Severity, NoteType as [Note Type], VBLineNbr as [VB Line Nbr], VBLineText as [VB Line], LineNbr as [C# Line Nbr], AfterLineText as [C# Line] from vnotes where ProjectId = ? and FileId = ? and SeverityId = ? order by LineNbr'),
('NotesForAllSeveritiesForFile', 'select Id, ImageIndex, Severity, NoteType as [Note Type], VBLineNbr as [VB Line Nbr], VBLineText as [VB Line], LineNbr as [C# Line Nbr], AfterLineText as [C# Line] from vnotes where ProjectId = ? and FileId = ? order by SeverityId, LineNbr'),
('NoteCountsByTypeForFile', 'select ConversionNoteTypeId, ImageIndex, NoteType, count(*) as Notes from vnotes where ProjectId = ? and FileId = ? group by ConversionNoteTypeId order by NoteType'),
('NotesForTypeForFile', 'select Id, ImageIndex, Severity, NoteType as [Note Type], VBLineNbr as [VB Line Nbr], VBLineText as [VB Line], LineNbr as [C# Line Nbr], AfterLineText as [C# Line] from vnotes where ProjectId = ? and FileId = ? and ConversionNoteTypeId = ? order by LineNbr'),
('NotesForAllTypesForFile', 'select Id, ImageIndex, Severity, NoteType as [Note Type], VBLineNbr as [VB Line Nbr], VBLineText as [VB Line], LineNbr as [C# Line Nbr], AfterLineText as [C# Line] from vnotes where ProjectId = ? and FileId = ? order by NoteType, LineNbr'),
-- Compiler errors of one file
('CompilerErrorCountsBySeverityForFile', 'select SeverityId, ImageIndex, Severity, count(*) as Errors from vcompilererrors where ProjectId = ? and FileId = ? group by SeverityId order by SeverityId'),
('CompilerErrorsForSeverityForFile', 'select Id, ImageIndex, Severity, [Error Nbr], [Error Message], [C# Line Nbr], [VB Line Nbr] from vcompilererrors where ProjectId = ? and FileId = ? and SeverityId = ? order by [C# Line Nbr]'),
('CompilerErrorsForAllSeveritiesForFile', 'select Id, ImageIndex, Severity, [Error Nbr], [Error Message], [C# Line Nbr], [VB Line Nbr] from vcompilererrors where ProjectId = ? and FileId = ? order by SeverityId, [C# Line Nbr]'),
('CompilerErrorCountsByErrorCodeForFile', 'select CompilerErrorTypeId, ImageIndex, [Error Nbr], count(*) as Errors from vcompilererrors where ProjectId = ? and FileId = ? group by CompilerErrorTypeId order by [Error Nbr]'),
('CompilerErrorsForErrorCodeForFile', 'select Id, ImageIndex, Severity, [Error Nbr], [Error Message], [C# Line Nbr], [VB Line Nbr] from vcompilererrors where ProjectId = ? and FileId = ? and CompilerErrorTypeId = ? order by [C# Line Nbr]'),
('CompilerErrorsForAllErrorCodesForFile', 'select Id, ImageIndex, Severity, [Error Nbr], [Error Message], [C# Line Nbr], [VB Line Nbr] from vcompilererrors where ProjectId = ? and FileId = ? order by [Error Nbr], [C# Line Nbr]');

-- SEED ROWS
-- Image indexes are those of the programs' shared image strip: 29 critical, 27 high, 28 medium,
-- 33 low, 6 no problems, 0 a VB file to convert, 9 a file to copy.

INSERT INTO ProjectStatus (Id, Description, ImageIndex) VALUES
(1, 'Not Converted Yet', 33),
(2, 'Can''t Convert', 29),
(3, 'Converted Successfully', 6),
(4, 'Converted With Errors', 28),
(5, 'Trial Limit Exceeded', 29);

INSERT INTO ProblemSeverity (Id, Description, ImageIndex, ShowWarningMessage, WarningMessage, WarningTitle) VALUES
(1, 'Critical', 29, 1, 'Critical Severity Errors were Found. The project can''t be converted until they are fixed.', 'Critical Problems Found'),
(2, 'High', 27, 1, 'High Severity Problems were Found. It is highly recommended to fix them before conversion.', 'High Severity Problems Found'),
(3, 'Medium', 28, 1, 'Medium Severity Problems were Found. It is recommended to fix them before conversion.', 'Medium Severity Problems Found'),
(4, 'Low', 33, 1, 'Low Severity Problems were Found. They are optional to fix before conversion.', 'Low Severity Problems Found');

INSERT INTO ProblemLevel (Id, Description) VALUES
(1, 'Project'),
(2, 'File'),
(3, 'Line');

-- A problem of Critical severity makes a project impossible to convert (Can't Convert).
INSERT INTO ProblemType (Id, ShortDescription, LongDescription, ProblemSeverityId, ProblemLevelId, Level, Active, ShowResults) VALUES
(1, 'Untyped Argument', 'The argument #NAME# is declared without a type. It will be converted as object, which can cause compiler errors in C#. Declare its type with As.', 3, 3, 'Line', 1, 1),
(2, 'Untyped Constant', 'The constant #NAME# is declared without a type. Declare its type with As so that it converts to a typed C# constant.', 3, 3, 'Line', 1, 1),
(3, 'File Option Strict Off', 'This file sets Option Strict Off. Implicit narrowing conversions and late binding are not allowed in C# and can cause compiler errors. Set Option Strict On and fix the errors it shows.', 2, 2, 'File', 1, 1),
(4, 'Function Name Assignment', 'The function returns its value by assigning to the function name. C# has no such assignment; a return statement is used instead, which can change the flow of the function.', 3, 3, 'Line', 1, 1),
(5, 'Project Option Strict Off', 'The project #NAME# sets Option Strict Off. Implicit narrowing conversions and late binding are not allowed in C# and can cause compiler errors. Set Option Strict On and fix the errors it shows.', 2, 1, 'Project', 1, 1),
(6, 'Project Option Explicit Off', 'The project #NAME# sets Option Explicit Off. C# requires every variable to be declared. Set Option Explicit On and declare the variables it shows.', 2, 1, 'Project', 1, 1),
(7, 'Untyped Property', 'The property #NAME# is declared without a type. It will be converted as object, which can cause compiler errors in C#. Declare its type with As.', 3, 3, 'Line', 1, 1),
(8, 'Untyped Property Set', 'The Set accessor of property #NAME# declares its value without a type. Declare its type with As.', 3, 3, 'Line', 1, 1),
(9, 'Untyped Function', 'The function #NAME# is declared without a return type. It will be converted as returning object, which can cause compiler errors in C#. Declare its return type with As.', 3, 3, 'Line', 1, 1),
(10, 'Property Name Assignment', 'The property returns its value by assigning to the property name. C# has no such assignment; a return statement is used instead, which can change the flow of the property.', 3, 3, 'Line', 1, 1),
(11, 'File Option Explicit Off', 'This file sets Option Explicit Off. C# requires every variable to be declared. Set Option Explicit On and declare the variables it shows.', 2, 2, 'File', 1, 1),
(12, 'Untyped Variable', 'The variable #NAME# is declared without a type. It will be converted as object, which can cause compiler errors in C#. Declare its type with As.', 3, 3, 'Line', 1, 1),
(13, 'Empty File', 'The file #NAME# holds no code. It is not converted.', 4, 2, 'File', 1, 1),
(14, 'Import Alias', 'The Imports statement declares the alias #NAME#. Aliases are converted to using aliases, which C# resolves differently; check the references to the alias.', 4, 3, 'Line', 1, 1),
(15, 'Add Handler', 'AddHandler is converted to the += operator on the event. Check the converted line.', 4, 3, 'Line', 1, 1),
(16, 'Complex Case', 'The Case clause uses ranges, Is comparisons or expressions that a C# switch case can not hold. It is converted to if statements; check the converted code.', 3, 3, 'Line', 1, 1),
(17, 'Complex Conditional If', 'The If condition is complex. Check that the converted C# condition keeps the same order of evaluation.', 4, 3, 'Line', 1, 1),
(18, 'Delegate Declaration', 'Delegate declarations are converted to C# delegates. Check the converted declaration.', 4, 3, 'Line', 1, 1),
(19, 'Erase Statement', 'C# has no Erase statement. The array is set to null instead.', 4, 3, 'Line', 1, 1),
(20, 'Event Declaration', 'Event declarations are converted to C# events with their delegate type. Check the converted declaration.', 4, 3, 'Line', 1, 1),
(21, 'Exit Function', 'Exit Function is converted to a return statement, which must return the value the function has assigned so far. Check the converted line.', 4, 3, 'Line', 1, 1),
(22, 'Exit Property', 'Exit Property is converted to a return statement, which must return the value the property has assigned so far. Check the converted line.', 4, 3, 'Line', 1, 1),
(23, 'Raise Event', 'RaiseEvent is converted to a call of the event, with a check that it has handlers. Check the converted line.', 4, 3, 'Line', 1, 1),
(24, 'ReDim', 'C# has no ReDim statement. A new array is created instead, and ReDim Preserve copies the old contents. Check the converted code.', 3, 3, 'Line', 1, 1),
(25, 'Remove Handler', 'RemoveHandler is converted to the -= operator on the event. Check the converted line.', 4, 3, 'Line', 1, 1),
(26, 'Missing Assembly', 'The assembly #NAME# that the project references can not be found. The converted code can not be compiled until the reference is found.', 2, 1, 'Project', 1, 1),
(27, 'MyClass', 'C# has no MyClass keyword. It is converted to this, which calls overridden members of derived classes. Check the converted line.', 3, 3, 'Line', 1, 1),
(28, 'Event in Interface', 'Events declared in an interface must be implemented by every class that implements it in C#. Check the converted interface and its classes.', 3, 3, 'Line', 1, 1),
(29, 'Complex Conditional ElseIf', 'The ElseIf condition is complex. Check that the converted C# condition keeps the same order of evaluation.', 4, 3, 'Line', 1, 1),
(31, 'Parameterized Property', 'The property #NAME# takes parameters. C# properties can not take parameters, apart from the default property (the indexer). It is converted to get and set methods.', 2, 3, 'Line', 1, 1),
(32, 'On Error Goto Label', 'On Error Goto #NAME# has no C# equivalent. It is converted to a try/catch block; check the converted error handling.', 2, 3, 'Line', 1, 1),
(33, 'On Error Goto -1', 'On Error Goto -1 has no C# equivalent. Rewrite the error handling with Try/Catch before conversion.', 2, 3, 'Line', 1, 1),
(34, 'On Error Goto 0', 'On Error Goto 0 has no C# equivalent. It is dropped; check the converted error handling.', 3, 3, 'Line', 1, 1),
(35, 'On Error Resume Next', 'On Error Resume Next has no C# equivalent. Rewrite the error handling with Try/Catch before conversion.', 2, 3, 'Line', 1, 1),
(36, 'Enum in Interface', 'C# does not allow an enum to be declared in an interface. It is moved out of the interface.', 3, 3, 'Line', 1, 1),
(37, 'No VB Files in Project', 'The project has no Visual Basic files to convert.', 1, 1, 'Project', 1, 1),
(38, 'Project File Not Found', 'The project file can not be found.', 1, 1, 'Project', 1, 1),
(39, 'Invalid Project File', 'The project file can not be read as a Visual Basic .NET project.', 1, 1, 'Project', 1, 1),
(40, 'Interface Implementation Method Different Name', 'The method implements an interface method of a different name. C# implements interface members by name, so the method is renamed or an explicit implementation is added. Check the converted code.', 3, 3, 'Line', 1, 1),
(41, 'Qualified Nested Namespace', 'The namespace is declared with a qualified name inside another namespace. Check the namespace of the converted code.', 4, 3, 'Line', 1, 1),
(42, 'VB 2005 Project', 'This is a Visual Basic 2005 project. It must be converted with the 2005 version of the converter.', 1, 1, 'Project', 1, 1),
(43, 'VB 2002/2003 Project', 'This is a Visual Basic 2002/2003 project. It must be converted with the 2002/2003 version of the converter.', 1, 1, 'Project', 1, 1);

INSERT INTO ConversionNoteSeverity (Id, Description, ImageIndex) VALUES
(1, 'High', 27),
(2, 'Medium', 28),
(3, 'Low', 33);

INSERT INTO ConversionNoteType (Id, ShortDescription, LongDescription, ConversionNoteSeverityId, CompilerErrorTypeId, Active) VALUES
(7, 'Missing assembly reference added for base class', 'A reference to the assembly that defines the base class was added to the C# project.', 3, 0, 1),
(8, 'Missing assembly reference added for type', 'A reference to the assembly that defines the type was added to the C# project.', 3, 0, 1),
(9, 'Type converted for operator', 'An operand was converted to the type the C# operator requires.', 3, 0, 1),
(10, 'this removed', 'The this qualifier was removed, because the member is static.', 3, 0, 1),
(11, 'Type explicitly converted', 'A value was explicitly converted to the type C# requires, where Visual Basic converted it implicitly.', 3, 0, 1),
(12, 'Forced type conversion', 'A cast was forced where C# found no conversion. Check that the conversion is valid at run time.', 1, 0, 1),
(13, 'Changed type visibility', 'The visibility of a type was changed so that the members using it are accessible in C#.', 3, 0, 1),
(14, 'Changed field type visibility', 'The visibility of a field''s type was changed so that the field is accessible in C#.', 3, 0, 1),
(15, 'Changed property type visibility', 'The visibility of a property''s type was changed so that the property is accessible in C#.', 3, 0, 1),
(16, 'Negative value enclosed in parenthesis', 'A negative value was enclosed in parentheses, as C# requires for casts.', 3, 0, 1),
(17, 'Duplicate definition deleted', 'A definition that C# saw as a duplicate was deleted.', 2, 0, 1),
(18, 'Ambiguous reference, best guess taken', 'A reference matched more than one definition. The most likely one was taken; check that it is the one meant.', 1, 0, 1),
(19, 'Duplicate using directive deleted', 'A using directive that appeared twice was deleted.', 3, 0, 1),
(20, 'Invalid modifier removed', 'A modifier that C# does not allow here was removed.', 3, 0, 1),
(21, 'New added', 'The new modifier was added, because the member hides an inherited member.', 3, 0, 1),
(22, 'New removed', 'The new modifier was removed, because the member hides no inherited member.', 3, 0, 1),
(23, 'Override added', 'The override modifier was added, because the member overrides an inherited member.', 3, 0, 1),
(24, 'Ambiguous call, best guess taken', 'A call matched more than one overload. The most likely one was taken; check that it is the one meant.', 1, 0, 1),
(25, 'Local variable definition deleted', 'A local variable definition that C# saw as a duplicate was deleted.', 2, 0, 1),
(26, 'Const keyword removed', 'The const keyword was removed, because the value is not a compile-time constant in C#.', 3, 0, 1),
(28, 'Using directive referring to class commented out', 'A using directive that names a class rather than a namespace was commented out. Members of the class are qualified with its name instead.', 2, 0, 1),
(29, 'Forced conversion to integer', 'A value was converted to an integer where C# requires one. Check that no fraction is lost.', 1, 0, 1),
(30, 'Case block commented out', 'A case block that C# can not compile was commented out. Check the converted switch statement.', 2, 0, 1),
(31, 'Catch block commented out', 'A catch block that C# can not compile was commented out. Check the converted error handling.', 2, 0, 1),
(32, 'Return inserted', 'A return statement was inserted, because C# requires every path of a method to return a value.', 1, 0, 1),
(33, 'Unreachable code commented out', 'Code that can never be reached was commented out.', 2, 0, 1),
(34, 'Break inserted', 'A break statement was inserted, because C# does not allow a case block to fall through.', 1, 0, 1),
(35, 'Unreferenced label commented out', 'A label that nothing goes to was commented out.', 3, 0, 1),
(36, 'Local variable assigned default value', 'A local variable was assigned its default value, because C# requires variables to be assigned before use.', 3, 0, 1),
(37, 'Unreferenced variable commented out', 'A variable that is never used was commented out.', 3, 0, 1),
(38, 'Unused private field commented out', 'A private field that is never used was commented out.', 3, 0, 1),
(39, 'Instance reference changed to static', 'A reference through an instance was changed to go through the type, because the member is static.', 1, 0, 1),
(40, 'Struct changed to class', 'A structure was converted to a class. Assignment now copies the reference, not the value; check the code that copies it.', 1, 0, 1),
(41, 'Assignment commented out', 'An assignment that C# can not compile was commented out. Check the converted code.', 2, 0, 1),
(42, 'Unchecked syntax used', 'The unchecked keyword was used, because the value overflows the type in C#.', 1, 0, 1),
(43, 'Destuctor call commented out', 'A call of a destructor was commented out, because C# does not allow destructors to be called.', 2, 0, 1),
(44, 'Term qualified with deleted using name', 'A term was qualified with the name of a using directive that was deleted.', 3, 0, 1),
(45, 'Finalize call commented out', 'A call of Finalize was commented out, because C# does not allow Finalize to be called.', 2, 0, 1),
(46, 'Left side casted', 'The left side of the expression was cast to the type C# requires.', 3, 0, 1),
(47, 'Right side casted', 'The right side of the expression was cast to the type C# requires.', 3, 0, 1),
(48, 'Expression changed to reference type', 'The expression was changed to a reference type, as C# requires here.', 1, 0, 1),
(49, 'Attribute removed', 'An attribute that C# does not allow here was removed.', 2, 0, 1),
(50, 'New protected member changed to public', 'A protected member was made public, because C# requires it to be accessible.', 3, 0, 1),
(51, 'Field assigned default value', 'A field was assigned its default value, because C# requires it to be assigned.', 3, 0, 1),
(52, 'Attribute modifier changed', 'The target modifier of an attribute was changed to the one C# requires.', 3, 0, 1),
(53, 'Override of GetHashCode added', 'An override of GetHashCode was added, because the class overrides Equals.', 3, 0, 1),
(54, 'In attribute added', 'The In attribute was added to an argument.', 3, 0, 1),
(55, 'Suffix added to double literal', 'A suffix was added to a literal so that C# reads it as the type meant.', 3, 0, 1),
(56, 'Argument explicitly converted', 'An argument was explicitly converted to the parameter type C# requires.', 3, 0, 1),
(57, 'Case added', 'A case was added to the switch statement, as C# requires.', 1, 0, 1),
(58, 'Invoke removed', 'The Invoke call of a delegate was removed; the delegate is called directly.', 3, 0, 1),
(59, 'CLSCompliant(false) added to argument type', 'CLSCompliant(false) was added, because an argument type is not CLS compliant.', 3, 0, 1),
(60, 'CLSCompliant(false) added to return type', 'CLSCompliant(false) was added, because the return type is not CLS compliant.', 3, 0, 1),
(61, 'CLSCompliant(false) added to variable type', 'CLSCompliant(false) was added, because a variable type is not CLS compliant.', 3, 0, 1),
(62, 'CLSCompliant(false) added to property type', 'CLSCompliant(false) was added, because a property type is not CLS compliant.', 3, 0, 1),
(63, 'CLSCompliant(false) added to base type', 'CLSCompliant(false) was added, because the base type is not CLS compliant.', 3, 0, 1),
(64, 'Unused private field changed to protected', 'A private field that is never used in its class was made protected.', 3, 0, 1),
(65, 'Temp variable created for ref or out argument', 'A temporary variable was created, because C# passes only variables as ref or out arguments.', 3, 0, 1),
(67, 'Duplicate empty catch block commented out', 'An empty catch block that repeats another was commented out.', 2, 0, 1),
(69, 'Interface implementation method name changed', 'A method was renamed to the interface method it implements, as C# requires.', 3, 0, 1),
(70, 'Non static class initializer commented out', 'An initializer that C# does not allow in a static class was commented out.', 2, 0, 1);

INSERT INTO CompilerErrorSeverity (Id, Description, ImageIndex, WarningLevel) VALUES
(1, 'Error', 29, 0),
(2, 'Warning', 27, 1);

INSERT INTO CompilerErrorType (Id, ErrorCode, IsWarning, CompilerErrorSeverityId, ErrorMessage, RecommendedAction, URL, WarningLevel) VALUES
(1, 'CS0103', 0, 1, 'The name does not exist in the current context', 'Declare the name or qualify it with its type or namespace.', '', 0),
(2, 'CS0168', 1, 2, 'The variable is declared but never used', 'Remove the variable or use it.', '', 3);

INSERT INTO ProgramOptions (Id, AlertOnSeverityLevelId) VALUES
(1, 2);

COMMIT;
