' Adds one accounting classification row, rubric 06.02.03 with alinea R0 and subalinea 00, through
' the shared DAL helper. Version and CreatedOn expose it through IUpdateBD, like the other
' updates.
Imports InovarDAL

Class Cont_2012182
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private UtilizadorLOG As String = "Atualizacao 2012.182"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        '--------------------------
        '-- NOVAS CLASSIF ECONOMICAS
        '--------------------------
        'RGB
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "R0", "00")

    End Sub

#Region "IUpdateBD"
    ''' <summary>
    ''' Must stay in step with the number in UtilizadorLOG.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.182"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 12, 29, 19, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

#End Region

End Class
