Imports MilaLia.Core.Extensions
Imports MilaLia.Core

''' <summary>
''' Update step 2012.550: widens D_ExportacaoMISILOG.ResultadoIGEFE.
''' </summary>
Friend Class Cont_2012550
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ' ---------------------------------------------------------------------------------------------
    ' Classe de Actualizações
    ' Se houver actualizações a fazer à base de dados, efectuá-las nesta classe
    ' Este codigo será corrido em todas as escolas que não tenham corrido o codigo da versão
    ' atual ou posterior
    ' 
    ' Sempre que for colocado código novo, alterar a versão no ficheiro Atualizacao.vb
    ' PARA UMA VERSÃO NOVA QUE AINDA NÃO EXISTA !!!!
    Private _LogVersao As String = "Atualizacao 2012.550"
    ''' <summary>
    ''' The column becomes TEXT. In SQL Server a TEXT column cannot be compared with = or used in
    ''' ORDER BY, so queries on it need LIKE or a cast.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' =========================================================================================
        ' 15/02/2023
        ' Aumentar o tamano da coluna ResultadoIGEFE na tabela D_ExportacaoMISILOG
        '
        AlterarTamanhoCampoNaTabela("D_ExportacaoMISILOG", "ResultadoIGEFE", "TEXT")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.550"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 15, 22, 20, 00)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
