CREATE TABLE [T1] ([Id1] int IDENTITY(1,1) NOT NULL PRIMARY KEY, [Navn] nvarchar(max) NULL, [Tal] int NULL, [Dato] datetime NULL, [Aktiv] bit NULL, [Belob] float NULL)
