''' <summary>
''' Update step for column NumProcedimento of table M_Contrato, calling AlterarTamanhoCampoNaTabela
''' with VARCHAR(100); Run hands the school key to the inherited MotherRun, and ChildRun overrides
''' the inherited step.
''' </summary>
Friend Class Cont_2012376
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.376"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Only the column definition changes here. No rows are modified by this step.
        AlterarTamanhoCampoNaTabela("M_Contrato", "NumProcedimento", "VARCHAR(100)")

    End Sub

    Public Overrides Function Version() As String
        ' Same version text as the tail of _LogVersao.
        Return "2012.376"
    End Function

    Public Overloads ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 16, 18, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' ChildRun never reads pkEscola.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
