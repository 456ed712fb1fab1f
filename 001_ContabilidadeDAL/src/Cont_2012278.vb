' Creates the D_LogVersao table, keyed by PK_LogVersao, through the inherited CriaTabela; no rows
' are written here, and Run hands off to the inherited MotherRun.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Class Cont_2012278 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.278"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Maps each column name to its SQL type; all columns are nullable, Erro holds up to 2000
        ' characters and Versao up to 50. The Clear call acts on a dictionary that is already
        ' empty.
        Dim M_LancamentoPOC As New Dictionary(Of String, String)
        M_LancamentoPOC.Clear()
        M_LancamentoPOC("FK_Escola") = "INT NULL"
        M_LancamentoPOC("Dia") = "Datetime NULL"
        M_LancamentoPOC("Versao") = "VARCHAR(50) NULL"
        M_LancamentoPOC("LogURL") = "VARCHAR(200) NULL"
        M_LancamentoPOC("Erro") = "VARCHAR(2000) NULL"
        CriaTabela("D_LogVersao", M_LancamentoPOC, "PK_LogVersao")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.278"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 10, 3, 11, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
