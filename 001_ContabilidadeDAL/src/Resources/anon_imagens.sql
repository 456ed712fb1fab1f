-- Irreversible anonymization of the personal data of the Imagens database; AnonimizadorBDs puts the procedure name in place of the format item.
IF OBJECT_ID('{0}', 'P') IS NOT NULL
    DROP PROCEDURE {0}
GO
CREATE PROCEDURE {0}
AS
BEGIN
    SET NOCOUNT ON

    -- The database is shared with other programs, so each table is touched only where it exists.

    -- Photos of students and staff
    IF OBJECT_ID('dbo.Imagens', 'U') IS NOT NULL
        DELETE FROM dbo.Imagens
    IF OBJECT_ID('dbo.Imagens_Pessoal', 'U') IS NOT NULL
        DELETE FROM dbo.Imagens_Pessoal

    -- Documents and attachments: the bytes are blanked and the file names replaced
    IF OBJECT_ID('dbo.CybeLio_DocFornecedores', 'U') IS NOT NULL
        UPDATE dbo.CybeLio_DocFornecedores SET Documento = 0x, NomeFicheiro = dbo.fn_RGPD_Anonimiza(NomeFicheiro, 'Ficheiro ', PK_DocFornecedores)
    IF OBJECT_ID('dbo.CybeLio_DocEncargos', 'U') IS NOT NULL
        UPDATE dbo.CybeLio_DocEncargos SET Documento = 0x, NomeFicheiro = dbo.fn_RGPD_Anonimiza(NomeFicheiro, 'Ficheiro ', PK_DocEncargos)
    IF OBJECT_ID('dbo.CybeLio_DocContratos', 'U') IS NOT NULL
        UPDATE dbo.CybeLio_DocContratos SET Documento = 0x, NomeFicheiro = dbo.fn_RGPD_Anonimiza(NomeFicheiro, 'Ficheiro ', PK_DocContratos)
    IF OBJECT_ID('dbo.CybeLio_DocRelNecessidades', 'U') IS NOT NULL
        UPDATE dbo.CybeLio_DocRelNecessidades SET Documento = 0x, NomeFicheiro = dbo.fn_RGPD_Anonimiza(NomeFicheiro, 'Ficheiro ', PK_DocRelacaoNecessidades)
    IF OBJECT_ID('dbo.CybeLio_FicheirosAtas', 'U') IS NOT NULL
        UPDATE dbo.CybeLio_FicheirosAtas SET Ficheiro = 0x, Nome = dbo.fn_RGPD_Anonimiza(Nome, 'Ficheiro ', PK_FicheirosAtas)
    IF OBJECT_ID('dbo.EmailEnviadoAnexoContabilidade', 'U') IS NOT NULL
        UPDATE dbo.EmailEnviadoAnexoContabilidade SET FicheiroAnexo = 0x, NomeAnexo = dbo.fn_RGPD_Anonimiza(NomeAnexo, 'Anexo ', PK_EmailEnviadoAnexo)

    -- Addresses the users logged in from
    IF OBJECT_ID('dbo.ControloAcessosContabilidade', 'U') IS NOT NULL
        UPDATE dbo.ControloAcessosContabilidade SET EnderecoIP = dbo.fn_RGPD_Anonimiza(EnderecoIP, '', PK_ControloAcessosContabilidade)
END
