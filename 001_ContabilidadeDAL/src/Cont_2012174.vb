''' <summary>
''' Creates two tables for POCE entry types. D_POCELancamentoTipo holds a school key, a short code
''' and a name. D_POCELancamentoTipo_Linha holds rows tied to a type through FK_POCELancamentoTipo,
''' each with a reflected account and five level codes. Each table is checked separately with
''' VerificaExisteTabela before CriaTabela, so a rerun leaves existing tables untouched. Run hands
''' over to the inherited MotherRun.
''' </summary>
Friend Class Cont_2012174
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim TB = "D_POCELancamentoTipo"
        Dim TB_Linha = "D_POCELancamentoTipo_Linha"
        Dim DC As Dictionary(Of String, String)

        If Not VerificaExisteTabela(TB) Then
            DC = New Dictionary(Of String, String)
            DC.Add("FK_Escola", "INT")
            DC.Add("Sigla", "VARCHAR(50)")
            DC.Add("Nome", "VARCHAR(255)")

            CriaTabela(TB, DC, "")
        End If

        If Not VerificaExisteTabela(TB_Linha) Then
            DC = New Dictionary(Of String, String)
            DC.Add("FK_POCELancamentoTipo", "INT")
            DC.Add("ContaRefletida", "VARCHAR(50)")

            DC.Add("CodNivel1", "VARCHAR(50)")
            DC.Add("CodNivel2", "VARCHAR(50)")
            DC.Add("CodNivel3", "VARCHAR(50)")
            DC.Add("CodNivel4", "VARCHAR(50)")
            DC.Add("CodNivel5", "VARCHAR(50)")

            CriaTabela(TB_Linha, DC, "")
        End If
    End Sub

    Public Overrides Function Version() As String
        Return "2012.174"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 11, 22, 16, 30, 0)
        End Get

    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)

    End Sub

End Class
