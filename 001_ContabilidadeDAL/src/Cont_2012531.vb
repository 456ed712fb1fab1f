''' <summary>
''' Inserts a fixed batch of ten economic classification records for 2023, each tagged with this
''' update's log text. Run is the IUpdateBD entry point and passes the school key to the inherited
''' MotherRun. ChildRun holds the insert calls, and Version and CreatedOn identify this update.
''' </summary>
Friend Class Cont_2012531
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Passed as an argument to every insert in ChildRun. Its text is Version's value with an
    ''' "Atualizacao " prefix.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.531"

#Region "Actualizações"
    ''' <summary>
    ''' Each call passes the three code parts, then their dotted join (07, 01, 11A gives 07.01.11A),
    ''' then the description, two short codes, the year 2023, the log text and a one-letter code.
    ''' pkEscola is not passed to any of these calls.
    ''' </summary>
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Adds ten codes for 2023. Descriptions are stored as written. Some use an en dash and
        ' others a hyphen, so a search by description must use the exact character.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "02", "04A", "01.02.04A", "Ajudas de Custo - Docentes - Exames", "A0", "A2", 2023, _LogVersao, "P")
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "02", "04B", "01.02.04B", "Ajudas de Custo – Não Docente", "B0", "00", 2023, _LogVersao, "P")
        ' This is the only record under group 02 and the only one with letter G.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "25C", "02.02.25C", "Comissões e serviços bancários", "C0", "00", 2023, _LogVersao, "G")
        ' Every record in group 07 ends with letter H.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "09A", "07.01.09A", "Equip. administrativo - Mob. escritório e de arquivo", "A0", "BM", 2023, _LogVersao, "H")
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equipamento básico - Limpeza e conservação", "A0", "BF", 2023, _LogVersao, "H")
        ' 07.01.10A is created five times in this run. Only the description and the last code (BF,
        ' BG, BH, BI, BR) differ between them.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equipamento básico - outro", "A0", "BG", 2023, _LogVersao, "H")
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equipamento Básico – Outro equipamento para investigação e formação", "A0", "BH", 2023, _LogVersao, "H")
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equip. Básico - Equip. desenho, topografia e cartografia", "A0", "BI", 2023, _LogVersao, "H")
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equip. Básico - Equip. Agrícola e Pecuário", "A0", "BR", 2023, _LogVersao, "H")
        ' This is the only record whose two short codes are both A0.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "11A", "07.01.11A", "Ferramentas e Utensílios", "A0", "A0", 2023, _LogVersao, "H")


    End Sub

    ''' <summary>
    ''' Keep this in step with _LogVersao, which holds the same number.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.531"
    End Function
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            ' The value is fixed in the code, so it does not change with when the update runs.
            Return New Date(2023, 1, 12, 18, 16, 0)
        End Get
    End Property
    ''' <summary>
    ''' Run adds no work of its own beyond forwarding pkEscola.
    ''' </summary>
    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
