-- Schema of an OpenCode project file. The build turns it into OpenCode.tpl with sqlite3;
-- NewProject copies that template for each new project.
CREATE TABLE Project (
    DBVersionMajor int NOT NULL,
    DBVersionMinor int NOT NULL,
    Created datetime NOT NULL
);
INSERT INTO Project (DBVersionMajor, DBVersionMinor, Created) VALUES (4, 0, '2000-01-01 00:00:00');

CREATE TABLE Document (
    DocumentId INTEGER PRIMARY KEY AUTOINCREMENT,
    DocumentName nvarchar(50) NOT NULL UNIQUE COLLATE NOCASE,
    Created datetime,
    CreatedFromFile nvarchar(255),
    Comments ntext
);

CREATE TABLE MeaningUnit (
    MeaningUnitId INTEGER PRIMARY KEY AUTOINCREMENT,
    MeaningUnitText nvarchar(200) NOT NULL UNIQUE COLLATE NOCASE
);

CREATE TABLE DocLine (
    DocLineId INTEGER PRIMARY KEY AUTOINCREMENT,
    DocumentId int NOT NULL REFERENCES Document (DocumentId) ON DELETE CASCADE,
    [LineNo] int NOT NULL,
    [Text] nvarchar(255),
    MeaningUnitId int REFERENCES MeaningUnit (MeaningUnitId)
);

CREATE TABLE Code (
    CodeId INTEGER PRIMARY KEY AUTOINCREMENT,
    Code nvarchar(100) NOT NULL UNIQUE COLLATE NOCASE
);

CREATE TABLE DocLineCode (
    DocLineId int NOT NULL REFERENCES DocLine (DocLineId) ON DELETE CASCADE,
    CodeId int NOT NULL REFERENCES Code (CodeId) ON DELETE CASCADE,
    -- A line keeps one row a code: moving a code's lines to a code some of them already carry
    -- (ChangeCode) leaves those rows as they are instead of failing.
    PRIMARY KEY (DocLineId, CodeId) ON CONFLICT IGNORE
);

CREATE TABLE CoreCategory (
    CoreCategoryId INTEGER PRIMARY KEY AUTOINCREMENT,
    CoreCategory nvarchar(100) NOT NULL UNIQUE COLLATE NOCASE
);

CREATE TABLE Category (
    CategoryId INTEGER PRIMARY KEY AUTOINCREMENT,
    Category nvarchar(100) NOT NULL UNIQUE COLLATE NOCASE,
    CoreCategoryId int REFERENCES CoreCategory (CoreCategoryId)
);

CREATE TABLE CodeCategory (
    CodeId int NOT NULL REFERENCES Code (CodeId) ON DELETE CASCADE,
    CategoryId int NOT NULL REFERENCES Category (CategoryId) ON DELETE CASCADE,
    PRIMARY KEY (CodeId, CategoryId)
);

CREATE TABLE Comment (
    CommentId INTEGER PRIMARY KEY AUTOINCREMENT,
    CommentName nvarchar(100) NOT NULL UNIQUE COLLATE NOCASE,
    Comment ntext
);

CREATE TABLE DocLineComment (
    DocLineId int NOT NULL REFERENCES DocLine (DocLineId) ON DELETE CASCADE,
    CommentId int NOT NULL REFERENCES Comment (CommentId),
    PRIMARY KEY (DocLineId, CommentId)
);
