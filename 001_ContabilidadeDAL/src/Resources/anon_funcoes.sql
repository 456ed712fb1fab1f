-- Helper function of the irreversible anonymization procedures that AnonimizadorBDs installs in each database.
IF OBJECT_ID('dbo.fn_RGPD_Anonimiza', 'FN') IS NOT NULL
    DROP FUNCTION dbo.fn_RGPD_Anonimiza
GO
-- The value that replaces a personal one: the prefix and the row's key, so nothing of the old value is kept.
-- NULL and blank values stay as they are.
CREATE FUNCTION dbo.fn_RGPD_Anonimiza(@Valor VARCHAR(MAX), @Prefixo VARCHAR(20), @Id INT)
RETURNS VARCHAR(255)
AS
BEGIN
    IF @Valor IS NULL OR LTRIM(RTRIM(@Valor)) = ''
        RETURN @Valor

    RETURN @Prefixo + CAST(@Id AS VARCHAR(12))
END
