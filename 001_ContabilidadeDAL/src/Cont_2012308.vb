' Sets Ativa to 0 on a fixed list of 2018 accounts in D_ContasPOC and records the version in
' ModifiedBy. It then calls the inherited AlterarTamanhoCampoNaTabela to change the RegistoLOG
' column of D_Log to TEXT. Run, the IUpdateBD entry point, hands off to the inherited MotherRun.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper
Imports MSQL = MilaLia.Core.SQL

Class Cont_2012308
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.308"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Tornar a ser 0 as contas
        Dim Sql As String

        ' IN matches the codes exactly, not as prefixes, so a sub-account of a listed code is
        ' unchanged unless it is listed too. Rows that are already inactive still match, so their
        ' ModifiedOn and ModifiedBy are refreshed.
        Sql = "UPDATE D_ContasPOC SET Ativa = 0, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
            "WHERE (AnoCivil = 2018) AND (CodigoConta IN ('43042','43043','43044','43049','43321'," &
            "'43322','43323','43324','43325','43326','43327','43328','4333','43341','43342','43343','43344','43345','43351','43352','43353','43354','43355','43361','43362','43363','43364','43365','4337'," &
            "'4338','4339','4341','4343','43511','43512','43521','43522','4353','43711','43721','43722','43723','43724','43725','43726','43731','43732','43733','4374','438042','438043','438044','438049'," &
            "'438321','438322','438323','438324','438325','438326','438327','438328','43833','438341','438342','438343','438344','438345','438351','438352','438353','438354','438355','438361','438362'," &
            "'438363','438364','438365','43837','43838','43839','43841','43843','438511','438512','438521','438522','43853','438711','438721','438722','438723','438724','438725','438726','438731','438732'," &
            "'438733','43874','642042','642043','642044','642049','642321','642322','642323','642324','642325','642326','642327','642328','64233','642341','642342','642343','642344','642345','642351'," &
            "'642352','642353','642354','642355','642361','642362','642363','642364','642365','64237','64238','64239','64241','64243','642511','642512','642521','642522','64253','642711','642721','642722'," &
            "'642723','642724','642725','642726','642731','642732','642733','64274')) "
        MSQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MSQL.EmptyParam)

        ' This column change is superseded by update 2012.309, which sets RegistoLOG to
        ' VARCHAR(8000) NULL.
        AlterarTamanhoCampoNaTabela("D_Log", "RegistoLOG", "TEXT")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.308"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 2, 2, 16, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
