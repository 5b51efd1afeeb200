-- TTX_Pool: the tables and the view that GarvaTo reads and writes (Microsoft SQL Server, T-SQL).
-- The SQL Server stand-in in stubs/ creates its data file from this script.

CREATE TABLE Users (
    UserName nvarchar(50) NOT NULL PRIMARY KEY,
    PW nvarchar(50) NOT NULL,
    SuperOP bit NOT NULL DEFAULT 0,
    TTXop bit NOT NULL DEFAULT 0,
    TTXeditor bit NOT NULL DEFAULT 0,
    ChPass bit NOT NULL DEFAULT 0,
    PV_Show bit NOT NULL DEFAULT 0,
    IV_Edit bit NOT NULL DEFAULT 0,
    PV_Edit bit NOT NULL DEFAULT 0,
    ID_Edit bit NOT NULL DEFAULT 0,
    FI_Edit bit NOT NULL DEFAULT 0,
    LockedTo datetime NULL
)
GO
CREATE TABLE Channels (
    TV_ID nvarchar(20) NOT NULL PRIMARY KEY,
    TTX bit NOT NULL DEFAULT 0
)
GO
CREATE TABLE [Schema] (
    TV_ID nvarchar(20) NOT NULL,
    SCH_ID nvarchar(20) NOT NULL,
    PRIMARY KEY (TV_ID, SCH_ID)
)
GO
CREATE TABLE [Plan] (
    IID int IDENTITY(1,1) PRIMARY KEY,
    TV_ID nvarchar(20) NOT NULL,
    SCH_ID nvarchar(20) NOT NULL,
    DateFrom datetime NOT NULL,
    DateTo datetime NOT NULL,
    TimeFrom smallint NOT NULL DEFAULT 0,
    TimeTo smallint NOT NULL DEFAULT 1440,
    Mo bit NOT NULL DEFAULT 1,
    Tu bit NOT NULL DEFAULT 1,
    We bit NOT NULL DEFAULT 1,
    Th bit NOT NULL DEFAULT 1,
    Fr bit NOT NULL DEFAULT 1,
    Sa bit NOT NULL DEFAULT 1,
    Su bit NOT NULL DEFAULT 1
)
GO
CREATE TABLE Pages (
    TV_ID nvarchar(20) NOT NULL,
    SCH_ID nvarchar(20) NOT NULL,
    PageNum smallint NOT NULL,
    PageSubNum tinyint NOT NULL,
    SourceDir nvarchar(255) NOT NULL DEFAULT '',
    SourceFile nvarchar(30) NOT NULL DEFAULT '',
    Kategorie nvarchar(80) NOT NULL DEFAULT '',
    Name nvarchar(80) NOT NULL DEFAULT '',
    RLinkText nvarchar(40) NOT NULL DEFAULT '',
    GLinkText nvarchar(40) NOT NULL DEFAULT '',
    YLinkText nvarchar(40) NOT NULL DEFAULT '',
    BLinkText nvarchar(40) NOT NULL DEFAULT '',
    FlyInterval int NOT NULL DEFAULT 0,
    ChangingTime int NOT NULL DEFAULT 0,
    ILink smallint NOT NULL DEFAULT 0,
    SLink smallint NOT NULL DEFAULT 0,
    RLink smallint NOT NULL DEFAULT 0,
    GLink smallint NOT NULL DEFAULT 0,
    YLink smallint NOT NULL DEFAULT 0,
    BLink smallint NOT NULL DEFAULT 0,
    AddDays int NOT NULL DEFAULT 0,
    AddMonths int NOT NULL DEFAULT 0,
    AttrE bit NOT NULL DEFAULT 0,
    AttrN bit NOT NULL DEFAULT 0,
    AttrS bit NOT NULL DEFAULT 0,
    AttrH bit NOT NULL DEFAULT 0,
    AttrU bit NOT NULL DEFAULT 0,
    AttrI bit NOT NULL DEFAULT 0,
    AttrD bit NOT NULL DEFAULT 0,
    AttrM bit NOT NULL DEFAULT 0
)
GO
-- A field (vklad) on a page; Defs places it for one schema, Vazby links insertions to it.
CREATE TABLE Pole (
    TV_ID nvarchar(20) NOT NULL,
    PageNum smallint NOT NULL,
    PageSubNum tinyint NOT NULL,
    FI_ID nvarchar(50) NOT NULL,
    PRIMARY KEY (TV_ID, PageNum, PageSubNum, FI_ID)
)
GO
CREATE TABLE Defs (
    TV_ID nvarchar(20) NOT NULL,
    SCH_ID nvarchar(20) NOT NULL,
    PageNum smallint NOT NULL,
    PageSubNum tinyint NOT NULL,
    FI_ID nvarchar(50) NOT NULL,
    X smallint NOT NULL DEFAULT 1,
    Y smallint NOT NULL DEFAULT 1,
    Width smallint NOT NULL DEFAULT 40,
    Height smallint NOT NULL DEFAULT 23,
    Z int NOT NULL DEFAULT 0,
    FOREIGN KEY (TV_ID, PageNum, PageSubNum, FI_ID) REFERENCES Pole (TV_ID, PageNum, PageSubNum, FI_ID) ON DELETE CASCADE
)
GO
CREATE TABLE [Identity] (
    CO_ID nvarchar(20) NOT NULL PRIMARY KEY,
    Description nvarchar(50) NOT NULL DEFAULT ''
)
GO
-- An insertion (vklad) of an identity: Width × Height cells, TXT two hex digits a cell.
CREATE TABLE Vklady (
    ID int IDENTITY(1,1) PRIMARY KEY,
    CO_ID nvarchar(20) NOT NULL REFERENCES [Identity] (CO_ID) ON UPDATE CASCADE,
    PR_ID nvarchar(50) NOT NULL,
    Width int NOT NULL DEFAULT 0,
    Height int NOT NULL DEFAULT 0,
    Kategorie nvarchar(50) NOT NULL DEFAULT '',
    Show bit NOT NULL DEFAULT 1,
    TXT nvarchar(4000) NOT NULL DEFAULT '',
    UNIQUE (CO_ID, PR_ID)
)
GO
CREATE TABLE VkladyRights (
    UserName nvarchar(50) NOT NULL,
    CO_ID nvarchar(20) NOT NULL,
    PR_ID nvarchar(50) NOT NULL,
    Owner bit NOT NULL DEFAULT 0,
    CanRead bit NOT NULL DEFAULT 1,
    CanWrite bit NOT NULL DEFAULT 1,
    FOREIGN KEY (CO_ID, PR_ID) REFERENCES Vklady (CO_ID, PR_ID) ON UPDATE CASCADE ON DELETE CASCADE
)
GO
-- A link of an insertion to a field, valid DateFrom–DateTo on the days Mo–Su, TimeFrom–TimeTo minutes.
CREATE TABLE Vazby (
    ID int IDENTITY(1,1) PRIMARY KEY,
    TV_ID nvarchar(20) NOT NULL,
    PageNum smallint NOT NULL,
    PageSubNum tinyint NOT NULL,
    FI_ID nvarchar(50) NOT NULL,
    CO_ID nvarchar(20) NOT NULL,
    PR_ID nvarchar(50) NOT NULL,
    DateFrom datetime NOT NULL,
    DateTo datetime NOT NULL,
    TimeFrom smallint NOT NULL DEFAULT 0,
    TimeTo smallint NOT NULL DEFAULT 1440,
    Mo bit NOT NULL DEFAULT 1,
    Tu bit NOT NULL DEFAULT 1,
    We bit NOT NULL DEFAULT 1,
    Th bit NOT NULL DEFAULT 1,
    Fr bit NOT NULL DEFAULT 1,
    Sa bit NOT NULL DEFAULT 1,
    Su bit NOT NULL DEFAULT 1,
    Changed datetime NULL,
    Addr nvarchar(100) NULL,
    FOREIGN KEY (TV_ID, PageNum, PageSubNum, FI_ID) REFERENCES Pole (TV_ID, PageNum, PageSubNum, FI_ID) ON DELETE CASCADE,
    FOREIGN KEY (CO_ID, PR_ID) REFERENCES Vklady (CO_ID, PR_ID) ON UPDATE CASCADE ON DELETE CASCADE
)
GO
-- The default links: valid from 2006-01-01 to 2100-01-01, all day, every day.
CREATE VIEW ImplicitniVazby AS
SELECT ID, TV_ID, PageNum, PageSubNum, FI_ID, CO_ID, PR_ID FROM Vazby
WHERE (DateFrom = CONVERT(DATETIME, '2006-01-01 00:00:00', 102)) AND (DateTo = CONVERT(DATETIME, '2100-01-01 00:00:00', 102))
    AND (TimeFrom = 0) AND (TimeTo = 1440) AND (Mo = 1) AND (Tu = 1) AND (We = 1) AND (Th = 1) AND (Fr = 1) AND (Sa = 1) AND (Su = 1)
GO
