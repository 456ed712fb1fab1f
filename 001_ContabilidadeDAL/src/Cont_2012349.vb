Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core

''' <summary>
''' Schema update that creates the D_ConfiguracoesFolhaCofre table and seeds it with four account
''' configuration rows. ChildRun builds the column map, has CriaTabela create the table with its key
''' column, then sends all four INSERT statements as one batch through SQL.X. Run, the IUpdateBD
''' entry point, only hands off to the inherited MotherRun. Version and CreatedOn return fixed
''' values that identify this update.
''' </summary>
Friend Class Cont_2012349
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Concatenated into the SQL as both CreatedBy and ModifiedBy, so each seeded row carries this
    ''' label; it sits inside single quotes, so it must hold no apostrophe.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.349"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' cria tabela
        Dim dc As New Dictionary(Of String, String)
        dc.Clear()
        ' The INSERT below also fills CreatedOn, CreatedBy, ModifiedOn and ModifiedBy, which are
        ' not listed here. It only works if CriaTabela gives the table those columns.
        dc("FK_Escola") = "INT NULL"
        dc("AnoEconomico") = "INT NULL"
        dc("TipoConta") = "INT NULL"
        dc("DescricaoTipoConta") = "VARCHAR(100) NULL"
        dc("ContaSugerida") = "VARCHAR(100) NULL"
        dc("ContaPretendida") = "VARCHAR(100) NULL"

        ' The key column name is passed separately from dc, and the INSERTs never set it.
        CriaTabela("D_ConfiguracoesFolhaCofre", dc, "PK_ConfiguracaoFolhaCofre")

        ' preenche a tabela
        Dim cmdText As String = "INSERT INTO D_ConfiguracoesFolhaCofre (FK_Escola, AnoEconomico, TipoConta, DescricaoTipoConta, ContaSugerida, ContaPretendida, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                                "VALUES (1, 2018, 10, 'Medida 017', '12211', '12211', GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "'); "

        ' Statements are joined with semicolons so that the one SQL.X call runs all four rows.
        cmdText &= "INSERT INTO D_ConfiguracoesFolhaCofre (FK_Escola, AnoEconomico, TipoConta, DescricaoTipoConta, ContaSugerida, ContaPretendida, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                                "VALUES (1, 2018, 20, 'Medida 017 - POCH', '12214', '12214', GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "'); "

        cmdText &= "INSERT INTO D_ConfiguracoesFolhaCofre (FK_Escola, AnoEconomico, TipoConta, DescricaoTipoConta, ContaSugerida, ContaPretendida, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                                "VALUES (1, 2018, 30, 'Medida 019', '12213', '12213', GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "'); "

        cmdText &= "INSERT INTO D_ConfiguracoesFolhaCofre (FK_Escola, AnoEconomico, TipoConta, DescricaoTipoConta, ContaSugerida, ContaPretendida, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                                "VALUES (1, 2018, 40, 'Coluna 6', '12215', '12215', GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "

        ' No parameters are passed because every value is already a literal in cmdText.
        SQL.X(Contabilidade, cmdText, SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Matches the number inside _LogVersao, so the two should be changed together.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.349"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 7, 3, 12, 30, 0)
            Return d
        End Get
    End Property

    ''' <summary>
    ''' ChildRun ignores pkEscola and always writes FK_Escola as 1.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
