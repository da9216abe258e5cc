-- Tables PI.TranslationLayer reads that BralaVex does not map (dbo.Languages is mapped there):
-- the business verticals (BUSINESSVERTICALS.ID_VERTICALS points here) and the translated labels.
CREATE TABLE [dbo].[Verticals] (
    [ID]          BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Code]        VARCHAR(10)   NULL,
    [Description] NVARCHAR(200) NULL,
    [IsDefault]   BIT           NOT NULL
)
GO
CREATE TABLE [dbo].[Translations] (
    [ID]                           BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [LabelKey]                     NVARCHAR(200)  NOT NULL,
    [LabelText]                    NVARCHAR(4000) NULL,
    [UI_Type]                      CHAR(5)        NULL,
    [ID_Languages]                 BIGINT         NOT NULL,
    [ID_Verticals]                 BIGINT         NOT NULL,
    [ClientID_DormeVelClientBasic] INT            NULL
)
GO
