' Creates funding source 31H102 for 2025, adds three revenue rubrics under it, and renames one
' economic classification. The source is created before the rubrics, and each rubric call is given
' its code.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core

Class Cont_2012631
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.631"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ActualizacoesFuncoes.CriaNovaFonteFinanciamento("31H102", 2025, _LogVersao, 0)
        ' Each rubric call passes the source code, the value 5, the rubric code, a full
        ' description and a short description, the year and the step label.
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("31H102", 5, "06.07.01.01.78", "RPE/AE - Instit. s/ fins lucrativos", "Instit. s/ fins lucrativos", 2025, _LogVersao)
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("31H102", 5, "15.01.01.CS.00", "RNAP/RP - Org. Min. Educação - RNAP (Nota Crédito)", "RNAP", 2025, _LogVersao)
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("31H102", 5, "16.01.03.CS.00", "RPE/AE - Na posse serviço", "Na posse serviço", 2025, _LogVersao)
        ' Unlike the calls above, this rename passes no year. The new name and the M3/00 parts sit
        ' between the class parts and the label.
        ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "01", "20M", "Manuais escolares 3º ciclo", "M3", "00", _LogVersao)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.631"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 3, 10, 11, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
