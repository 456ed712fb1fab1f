' Holds one amortisation value row: its asset and amortisation accounts, the amounts for the
' previous year, the previous month and the current month, five cost-centre level codes, school
' and inventory identifiers, and a percentage. GetHashConta builds a text key for grouping rows by
' account and fifth-level code. GetInsertSQL turns the row into one literal INSERT statement for
' D_POCEAmortizacoesValores. It escapes text with EscaparSql and writes decimals with a point.
' FormatWith comes from the imported extensions.
Imports MilaLia.Core.Extensions

Namespace DALDTOs
Public Class DTOAmortCentroCustos
    Public Property Pk_AmortizacoesValores As Integer

    Public Property Fk_Amortizacoes As Integer

    Public Property Valor As Double

    Public Property IdInv As Integer

    ''' <summary>
    ''' Most string properties start as "" so they are not Nothing until assigned. Desc has no
    ''' default, so it starts as Nothing.
    ''' </summary>
    Public Property Cl6 As String = ""

    Public Property Cl48 As String = ""

    Public Property Cl42 As String = ""

    Public Property AmAnoAnt As Double

    Public Property AmMesAnt As Double

    Public Property AmMesCorr As Double

    Public Property Desc As String

    Public Property CN1 As String = ""

    Public Property CN2 As String = ""

    Public Property CN3 As String = ""

    Public Property CN4 As String = ""

    Public Property CN5 As String = ""

    Public Property CRefle As String = ""

    Public Property N1 As String = ""

    Public Property N2 As String = ""

    Public Property N3 As String = ""

    Public Property N4 As String = ""

    Public Property N5 As String = ""

    Public Property IdEscola As Integer

    Public Property TipoCusto As String = ""

    Public Property TEnsino As String = ""

    Public Property CodEscola As String = ""

    Public Property NivelE As Integer

    Public Property NumAlunos As Integer

    Public Property NInv As Integer

    Public Property Perc As Double

    Public Property Ano As Integer

    Public Property Mes As Integer

    Public Property ContaSNC As String = ""

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns each argument to the property of the same name. Passing Nothing replaces the ""
    ''' defaults; the insert code still tolerates that through EscaparSql.
    ''' </summary>
    Public Sub New(ByVal Pk_AmortizacoesValores As Integer, ByVal Fk_Amortizacoes As Integer, ByVal Valor As Double, ByVal IdInv As Integer, ByVal Cl6 As String, ByVal Cl48 As String, ByVal Cl42 As String, ByVal AmAnoAnt As Double, ByVal AmMesAnt As Double, ByVal AmMesCorr As Double, ByVal Desc As String, ByVal CN1 As String, ByVal CN2 As String, ByVal CN3 As String, ByVal CN4 As String, ByVal CN5 As String, ByVal CRefle As String, ByVal N1 As String, ByVal N2 As String, ByVal N3 As String, ByVal N4 As String, ByVal N5 As String, ByVal IdEscola As Integer, ByVal TipoCusto As String, ByVal TEnsino As String, ByVal CodEscola As String, ByVal NivelE As Integer, ByVal NumAlunos As Integer, ByVal NInv As Integer, ByVal Perc As Double, ByVal Ano As Integer, ByVal Mes As Integer, ByVal ContaSNC As String)
        MyBase.New()
        Me.Pk_AmortizacoesValores = Pk_AmortizacoesValores
        Me.Fk_Amortizacoes = Fk_Amortizacoes
        Me.Valor = Valor
        Me.IdInv = IdInv
        Me.Cl6 = Cl6
        Me.Cl48 = Cl48
        Me.Cl42 = Cl42
        Me.AmAnoAnt = AmAnoAnt
        Me.AmMesAnt = AmMesAnt
        Me.AmMesCorr = AmMesCorr
        Me.Desc = Desc
        Me.CN1 = CN1
        Me.CN2 = CN2
        Me.CN3 = CN3
        Me.CN4 = CN4
        Me.CN5 = CN5
        Me.CRefle = CRefle
        Me.N1 = N1
        Me.N2 = N2
        Me.N3 = N3
        Me.N4 = N4
        Me.N5 = N5
        Me.IdEscola = IdEscola
        Me.TipoCusto = TipoCusto
        Me.TEnsino = TEnsino
        Me.CodEscola = CodEscola
        Me.NivelE = NivelE
        Me.NumAlunos = NumAlunos
        Me.NInv = NInv
        Me.Perc = Perc
        Me.Ano = Ano
        Me.Mes = Mes
        Me.ContaSNC = ContaSNC
    End Sub

    ''' <summary>
    ''' Years below 2018 key on Cl42 and later years key on ContaSNC, each joined to CN5 with "#".
    ''' For example, year 2017 with Cl42 "A" and CN5 "B" gives "A#B".
    ''' </summary>
    Public Function GetHashConta(ByVal AnoEconomico As Integer) As String
        If AnoEconomico < 2018
            Return Cl42 & "#" & CN5
        Else
            Return ContaSNC & "#" & CN5
        End If
    End Function

    ''' <summary>
    ''' Writes only some properties: Desc, CRefle, N1 to N5, TipoCusto, TEnsino, CodEscola,
    ''' NumAlunos, Ano, Mes and the primary key are not inserted. Created and modified times both
    ''' come from GETDATE() on the server.
    ''' </summary>
    Public Function GetInsertSQL(ByVal UtilizadorLOG As String) As String
        Dim Sql = "INSERT INTO [dbo].[D_POCEAmortizacoesValores] ([FK_POCEAmortizacoes],[ClPatrimonial],[Valor],[ContaAmort],[AmortAnoAnterior],[AmortMesAnterior],[AmortMesCorrente],[CustoAmort],[CodNivel1],[CodNivel2],[CodNivel3],[CodNivel4],[CodNivel5],[FK_Agrupamento],[NivelEnsino],[CreatedOn],[CreatedBy],[ModifiedOn],[ModifiedBy],[FkInventario],[NumInventario],[Percentagem],[ContaSNC]) VALUES ({0},'{1}',{2},'{3}',{4},{5},{6},'{7}','{8}','{9}','{10}','{11}','{12}',{13},{14},GETDATE(),'{15}',GETDATE(),'{15}',{16},{17},{18},'{19}')"

        ' CStr follows the current culture, so 12,5 becomes "12.5" after Replace. Text values are
        ' quoted in the template, but numbers are not. Placeholder {15}, the escaped user name,
        ' fills both CreatedBy and ModifiedBy.
        Sql = Sql.FormatWith(Me.Fk_Amortizacoes, EscaparSql(Me.Cl42), CStr(Valor).Replace(",", "."), EscaparSql(Me.Cl48), CStr(Me.AmAnoAnt).Replace(",", "."), CStr(Me.AmMesAnt).Replace(",", "."), CStr(Me.AmMesCorr).Replace(",", "."), EscaparSql(Me.Cl6), EscaparSql(Me.CN1), EscaparSql(Me.CN2), EscaparSql(Me.CN3), EscaparSql(Me.CN4), EscaparSql(Me.CN5), Me.IdEscola, Me.NivelE, UtilizadorLOG.EscapeToSql(), Me.IdInv, Me.NInv, CStr(Me.Perc).Replace(",", "."), EscaparSql(Me.ContaSNC))

        Return Sql
    End Function

    ''' <summary>
    ''' Nothing becomes "", and each single quote is doubled, so "O'Neil" becomes "O''Neil" inside a
    ''' quoted SQL literal.
    ''' </summary>
    Private Shared Function EscaparSql(ByVal Texto As String) As String
        Return If(Texto, "").Replace("'", "''")
    End Function

End Class
End Namespace
