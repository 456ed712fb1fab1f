' Creates the D_RubricaOrcamentalSetor table. Its columns are two integer keys, a VARCHAR
' abbreviation and a FLOAT value, and every type string spells NULL. The empty third argument to
' CriaTabela is passed the same way as in the other table-creating updates, and Run hands off to
' the inherited MotherRun.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core
Imports ContabilidadeDAL.PlanoContabilidade
Imports ContabilidadeDAL.Models
Imports ContabilidadeDAL.LancamentosContabilidade
Imports ContabilidadeDAL.SaftPt.Models
Imports ContabilidadeDAL.SaftPt
Imports ContabilidadeDAL.Orcamento
Imports ContabilidadeDAL.FluxoEconomico
Imports ContabilidadeDAL.DAL.AtualizacaoSNC
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.Aquisicoes
Imports ContabilidadeDAL.Utils
Imports ContabilidadeDAL.Models.LigacoesFornecedores
Imports ContabilidadeDAL.Models.GuiasCompRec

Friend Class Cont_2012296
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.296"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Keys are column names and values are the full SQL type text, nullability included, so
        ' changing a column's type or nullability means editing only its value string.
        Dim ct = New Dictionary(Of String, String)
        ct.Add("FK_RubricaOrcamental", "INT NULL")
        ct.Add("FK_Setor", "INT NULL")
        ct.Add("AbreviaturaSetor", "VARCHAR(50) NULL")
        ct.Add("ValorDoSetor", "FLOAT NULL")
        CriaTabela("D_RubricaOrcamentalSetor", ct, "")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.296" '<-Colocar a versao a atualizar
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 12, 20, 23, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
