' Describes one record, keyed by Pk_AnaliticaSInic, for an economic year and a school id. It pairs
' a debit and a credit ledger entry with a debit and a credit balance line, plus the class and
' subject lists. The constructor sets every property, including the two LinhaCC properties
' declared after it.
Imports ContabilidadeDAL.DALDTOs

Namespace DALDTOs
Public Class DTOAnaliticaSinic
    Public Property Pk_AnaliticaSInic As Integer
    Public Property AnoEconomico As Integer
    Public Property FK_Escola As Integer
    Public Property LstTurmas As List(Of DTOTurmas)
    Public Property LstDisc As List(Of DTODisciplina)
    Public Property LancDeb As DTOLancamentoContaPOC
    Public Property LancCred As DTOLancamentoContaPOC
    ''' <summary>
    ''' Parameter names differ from the properties: Ano fills AnoEconomico, IdEscola fills
    ''' FK_Escola, and each Deb/Cred argument fills the matching property. Nothing is not checked
    ''' for, so Nothing arguments are stored as they are.
    ''' </summary>
    Public Sub New(Pk_AnaliticaSInic As Integer, Ano As Integer, IdEscola As Integer, LancamentoPOCDeb As DTOLancamentoContaPOC, LancamentoPOCCred As DTOLancamentoContaPOC,
                   LstTurmas As List(Of DTOTurmas), LstDisc As List(Of DTODisciplina), LinhaCCDeb As DTOContaSaldoFinal, LinhaCCCred As DTOContaSaldoFinal)
        Me.Pk_AnaliticaSInic = Pk_AnaliticaSInic
        AnoEconomico = Ano
        FK_Escola = IdEscola
        Me.LstDisc = LstDisc
        Me.LstTurmas = LstTurmas
        LancDeb = LancamentoPOCDeb
        LancCred = LancamentoPOCCred
        Me.LinhaCCDeb = LinhaCCDeb
        Me.LinhaCCCred = LinhaCCCred
    End Sub
    Public Property LinhaCCDeb As DTOContaSaldoFinal
    Public Property LinhaCCCred As DTOContaSaldoFinal

End Class
End Namespace
