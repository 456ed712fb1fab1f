''' <summary>
''' Adds 2024 state-revenue rubrics and rewrites rubric descriptions in the accounting data through
''' ActualizacoesFuncoes helpers. ChildRun first creates two column-5 rubrics for FF 483102 and then
''' updates rubric 16.01.03.CS.00 for four FFs with identical texts. Every call receives _LogVersao,
''' and Version returns the matching number. Run passes the school key to the base class's
''' MotherRun.
''' </summary>
Class Cont_2012615
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Passed as the last argument to each of the six helper calls below, so every created or
    ''' updated row carries this label.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.615"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Creates two 2024 column-5 rubrics for FF 483102.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("483102", 5, "06.03.11.01.78", "RPE/AE - Adm. Central/SFA-Partic. comunitária em projetos cofinanciados", "SFA-Partic. comunitária em projetos cofinanciados", 2024, _LogVersao)
        ' Differs from the previous call only in the economic code, 06.03.06 instead of 06.03.11,
        ' and in the two description texts.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("483102", 5, "06.03.06.01.78", "RPE/AE - Adm. Central-Estado-Particip. comunit. proj. cofinanc.", "Estado-Particip. comunit. proj. cofinanc.", 2024, _LogVersao)

        ' Sets the same rubric and descriptions for four FFs. The first description differs from
        ' the second only by the "RPE/AE - " prefix, as in the rubrics created above.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.AtualizaRubReceitaEstadoPor_Rub_FF(2024, "16.01.03.CS.00", "522017", "RPE/AE - Na posse serviço", "Na posse serviço", _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.AtualizaRubReceitaEstadoPor_Rub_FF(2024, "16.01.03.CS.00", "522019", "RPE/AE - Na posse serviço", "Na posse serviço", _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.AtualizaRubReceitaEstadoPor_Rub_FF(2024, "16.01.03.CS.00", "522095", "RPE/AE - Na posse serviço", "Na posse serviço", _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.AtualizaRubReceitaEstadoPor_Rub_FF(2024, "16.01.03.CS.00", "522096", "RPE/AE - Na posse serviço", "Na posse serviço", _LogVersao)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.615"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 7, 26, 15, 20, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
