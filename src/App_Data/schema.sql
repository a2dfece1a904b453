-- Tables and columns that the admin pages use. Seed: the administrator login (admin / admin).
CREATE TABLE [dbo].[Users] (
  [UserID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [UserName] nvarchar(50) NOT NULL,
  [Password] nvarchar(50) NULL,
  [FullName] nvarchar(100) NULL,
  [UserLevel] int NULL
)
GO
CREATE TABLE [dbo].[UserLevelPermissions] (
  [UserLevelID] int NOT NULL,
  [TableName] nvarchar(255) NOT NULL,
  [Permission] int NOT NULL,
  PRIMARY KEY ([UserLevelID], [TableName])
)
GO
CREATE TABLE [dbo].[Application] (
  [ApplicationID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ApplicationName] nvarchar(100) NOT NULL
)
GO
CREATE TABLE [dbo].[ApplicationPhoto] (
  [PhotoID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ApplicationID] int NULL,
  [Name_AR] nvarchar(100) NULL,
  [Name_EN] nvarchar(100) NULL,
  [Photo] nvarchar(255) NULL,
  [Sort] int NULL,
  [Show] bit NULL,
  [UserID_Add] int NULL,
  [Date_Add] datetime NULL,
  [UserID_Edit] int NULL,
  [Date_Edit] datetime NULL
)
GO
CREATE TABLE [dbo].[LogUsers] (
  [Id] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [DateTime] datetime NULL,
  [Script] nvarchar(255) NULL,
  [User] nvarchar(50) NULL,
  [Action] nvarchar(50) NULL,
  [Table] nvarchar(100) NULL,
  [Field] nvarchar(100) NULL,
  [KeyValue] nvarchar(max) NULL,
  [OldValue] nvarchar(max) NULL,
  [NewValue] nvarchar(max) NULL
)
GO
INSERT INTO [dbo].[Users] ([UserName], [Password], [FullName], [UserLevel]) VALUES ('admin', 'admin', 'Administrator', -1)
GO
CREATE TABLE [dbo].[Language] (
  [LanguageID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [LanguageName] nvarchar(100) NOT NULL,
  [LanguageCode] nvarchar(10) NULL,
  [Description] nvarchar(255) NULL,
  [LanguageIcon] nvarchar(255) NULL,
  [UserID_Add] int NULL,
  [Date_Add] datetime NULL,
  [UserID_Edit] int NULL,
  [Date_Edit] datetime NULL
)
GO
CREATE TABLE [dbo].[SocialNetwork] (
  [SocialNetworkID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [SocialNetworkName] nvarchar(100) NOT NULL,
  [SocialNetworkIcon] nvarchar(255) NULL,
  [UserID_Add] int NULL,
  [Date_Add] datetime NULL,
  [UserID_Edit] int NULL,
  [Date_Edit] datetime NULL
)
GO
CREATE TABLE [dbo].[Company] (
  [CompanyID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CompanyName] nvarchar(100) NOT NULL
)
GO
CREATE TABLE [dbo].[ApplicationService] (
  [ApplicationServiceID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ApplicationServiceName] nvarchar(100) NOT NULL
)
GO
CREATE TABLE [dbo].[Currency] (
  [CurrencyID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CurrencyName] nvarchar(50) NOT NULL
)
GO
CREATE TABLE [dbo].[CompanyApplicationServices] (
  [ComAppServ_ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CompanyID] int NULL,
  [ApplicationID] int NULL,
  [ApplicationServiceID] int NULL,
  [FromDate] datetime NULL,
  [ToDate] datetime NULL,
  [IsActive] bit NULL,
  [Price] decimal(18,2) NULL,
  [CurrencyID] int NULL,
  [IsPaid] bit NULL,
  [PayDate] datetime NULL,
  [Email] nvarchar(100) NULL,
  [Notes] nvarchar(max) NULL,
  [UserID_Add] int NULL,
  [Date_Add] datetime NULL,
  [UserID_Edit] int NULL,
  [Date_Edit] datetime NULL
)
GO
CREATE TABLE [dbo].[CompanyFAQ] (
  [FAQID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CompanyID] int NOT NULL,
  [FAQName_Unused] nvarchar(100) NOT NULL,
  [Sort] int NOT NULL,
  [Show] bit NULL,
  [ApplicationIDs] nvarchar(255) NOT NULL
)
GO
CREATE TABLE [dbo].[ClientContactType] (
  [ClientContactTypeID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [TypeName] nvarchar(50) NOT NULL,
  [Sort] int NULL,
  [Show] bit NULL
)
GO
CREATE TABLE [dbo].[AgentsDictionary] (
  [AgentID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [LanguageID] int NULL,
  [AgentName] nvarchar(255) NULL,
  [UserID_Add] int NULL,
  [Date_Add] datetime NULL,
  [UserID_Edit] int NULL,
  [Date_Edit] datetime NULL
)
GO
CREATE TABLE [dbo].[MailingList] (
  [MailingListID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [RegisterDate] datetime NULL,
  [Name] nvarchar(100) NULL,
  [CompanyName] nvarchar(100) NULL,
  [MobileNo] nvarchar(50) NULL,
  [Email] nvarchar(100) NULL,
  [Active] bit NULL,
  [Remove] bit NULL
)
GO
