Imports ContabilidadeDAL.DAL
''' <summary>
''' Database update step "2012.533": creates, renames and deactivates 2023 expense classification
''' headings. Run hands off to the inherited MotherRun.
''' </summary>
Friend Class Cont_2012533
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    ''' <summary>
    ''' Passed to every helper call below, so it is the text recorded against every row this step
    ''' touches. Keep it in step with Version.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.533"

    ''' <summary>
    ''' Every call targets economic year 2023. Each heading/sub-code pair is a separate record, so
    ''' each one needs its own call.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Actualização da denominação da rubrica Licenças de software
        'Cc;D;02.02.20A;;A0;;A0;25;1
        'Cc;D;02.02.20A;;A0;;B0;26;1
        'Cc;D;02.02.20A;;A0;;C0;27;1
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20A", "02.02.20A", "A0", "A0", 2023, _LogVersao, "E")
        ' 02.02.20A exists under three sub-codes (A0, B0, C0), as in the three commented records.
        ' Each is updated separately; missing one leaves it with the old data.
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20A", "02.02.20A", "A0", "B0", 2023, _LogVersao, "E")
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20A", "02.02.20A", "A0", "C0", 2023, _LogVersao, "E")
        'adicionar Patentes, outros direitos e encargos com expropriações no sub sector escolas

        'Cc;E;02.02.20E;;E0;;A0;48;1
        'Cc;E;02.02.20E;;E0;;P0;49;1
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20E", "02.02.20E", "E0", "A0", 2023, _LogVersao, "E")
        ' 02.02.20E is updated under E0 for both sub-codes A0 and P0.
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20E", "02.02.20E", "E0", "P0", 2023, _LogVersao, "E")
        'Eliminar: 02.01.08 material de escritório -> eliminar   
        'Cd;D;02.01.08A;;A0;;00;2;1
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "01", "08A", "02.01.08A", "A0", "00", 2023, _LogVersao, "D")
        'adicionar materias primas e subsidiarias nas escolas
        'Cg;G;02.01.01;;00;;00;1;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "01", "02.01.01", "Matérias primas e subsidiárias", "00", "00", 2023, _LogVersao, "G")
        '02.02.01 (encargos das instalações): adicionada rubrica 02.02.01F Outros (caso não queiram usar a A e a B)
        'Cc;F;02.02.01F;F Outros;00;;00;6;1
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "01F", "02.02.01F", "Encargos das instalações - Outros", "F0", "00", 2023, _LogVersao, "C")
        'Nova denominação rubrica (02.02.12)
        'Cg;B;02.02.12B;;A0;;00;31;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguros para viaturas e máquinas", "B0", "A0", 2023, _LogVersao, "G")

        'Cg;B;02.02.12B;;B0;;00;32;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguros - Funcionários, alunos e utentes", "B0", "B0", 2023, _LogVersao, "G")
        'Cg;B;02.02.12B;;C0;;00;33;1.0; - BLOQUEADO
        'Cg;B;02.02.12B;C1;;;00;34;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguro escolar - Acidentes", "B0", "CA", 2023, _LogVersao, "G")
        ' CA, CP, CV and CD under B0 take the place of the C0 line, which is marked as blocked
        ' above. C0 is not created here.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguro escolar - Prémios", "B0", "CP", 2023, _LogVersao, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguro escolar - Seguro de viagens", "B0", "CV", 2023, _LogVersao, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguro escolar - Outras despesas", "B0", "CD", 2023, _LogVersao, "G")
        'Cg;B;02.02.12B;;D0;;00;36;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguros - Outros", "B0", "D0", 2023, _LogVersao, "G")
        '02.02.14 (honorários): valores contabilizados apenas a título de referência (não suscetíveis a contabilização)
        'Cg;G;02.02.14A;A - Estudos, pareceres, projetos e;;A0;00;38;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "14A", "02.02.14A", "Estudos, pareceres, projetos e consultadoria - Serviços de natureza Informática", "A0", "00", 2023, _LogVersao, "G")
        'Cg;G;02.02.14B;B - Estudos, pareceres, projetos e;;B0;00;39;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "14B", "02.02.14B", "Estudos, pareceres, projetos e consultadoria - Serviços de natureza Jurídica", "B0", "00", 2023, _LogVersao, "G")
        'Cg;G;02.02.14C;C - Estudos, pareceres, projetos e;;C0;00;40;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "14C", "02.02.14C", "Estudos, pareceres, projetos e consultadoria - Serviços de natureza económica e financeira", "C0", "00", 2023, _LogVersao, "G")
        'Cg;G;02.02.14D;D - Estudos, pareceres, projetos e;;D0;00;41;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "14D", "02.02.14D", "Estudos, pareceres, projetos e consultadoria - Outros", "D0", "00", 2023, _LogVersao, "G")


        '02.02.16 (seminários, exposições e similares): adicionada rubrica que estava omissa
        'Cg;G;02.02.16;;00;;00;43;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "16", "02.02.16", "Seminários, exposições e similares", "00", "00", 2023, _LogVersao, "G")

        '02.02.17 (Publicidade e propaganda): adicionada rubrica que estava omissa
        'Cg;G;02.02.17A;A - Publicidade e propaganda;A0;;A0;44;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - Da entidade", "A0", "A0", 2023, _LogVersao, "G")
        'Cg;G;02.02.17A;A - Publicidade e propaganda;A0;;B0;45;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - De cursos", "A0", "B0", 2023, _LogVersao, "G")
        'Cg;G;02.02.17A;A - Publicidade e propaganda;A0;;C0;46;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - Concursos Pessoal Docente", "A0", "C0", 2023, _LogVersao, "G")
        'Cg;G;02.02.17A;A - Publicidade e propaganda;A0;;D0;47;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - Concursos Pessoal não docente", "A0", "D0", 2023, _LogVersao, "G")
        'Cg;G;02.02.17A;A - Publicidade e propaganda;A0;;E0;48;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - Concursos Aquis. de bens e serviços", "A0", "E0", 2023, _LogVersao, "G")
        'Cg;G;02.02.17A;A - Publicidade e propaganda;A0;;F0;49;1.0
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - Outros", "A0", "F0", 2023, _LogVersao, "G")
        '02.02.20 (... encargos com expropriações): adicionada rubrica que estava omissa
        'Cg;G;02.02.20D;D - Encargos com expropriações;D0;;00;45;1.0
        'Atualiza a rubrica 02.02.20D (Encargos com expropriações)
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "20D", "02.02.20D", "Patrocínio judiciário", "D0", "00", 2023, _LogVersao, "G")

        'Nova Rubrica - 02.02.09
        'Cb;E;02.02.09E;E - Serviços integrados de;E0;;00;;1
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "09E", "02.02.09E", "Serviços integrados de comunicações (pacotes)", "E0", "00", 2023, _LogVersao, "C")
        'Atualização da denominação da rubrica 02.01.04 (Limpeza e Higiene (materiais)) 
        'Cd;F;02.01.04;Limpeza e higiene (materiais); ;00;;00;2
        ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "01", "04", "Limpeza e higiene (Materiais)", "00", "00", _LogVersao)
        'Atualização da denominação da rubrica (02.01.08)
        'Cg;D;02.01.08A;;A0;;A0;3; Passa a ser material de escritório - papel
        ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "01", "08A", "Material de Escritório - Papel", "A0", "00", _LogVersao)

        'DESATIVA Classificacao Economica: 02.02.09.F0.00 -> Comunicações, espetáculos,  ...
        'Cc;F;02.02.09F; F - Comunicações, espetáculos e;F0;;00;;1
        ActualizacoesFuncoes.DesativaClassifEconomica("02", "02", "09F", "F0", "00", 2023, _LogVersao)

        ' desativei este 02.02.04A : Não é necessário - Para o 04.A1 e o 04.A2
        'Cc;D;02.02.04A; Conservação de viaturas e máquinas; A0;;A0;15;1
        'Cc;D;02.02.04A; ; A0;;A1;;1
        'Cc;D;02.02.04A; ; A0;;A2;;1
        'DESATIVA - 02.02.04A.A1 e 02.02.04.A2: Conservação de viaturas e máquinas - Peças e pneus e Conservação de viaturas e máquinas - Outras
        ActualizacoesFuncoes.DesativaClassifEconomica("02", "02", "04A", "A0", "A1", 2023, _LogVersao)
        ' A1 and A2 are separate rows under A0, so each needs its own deactivation call.
        ActualizacoesFuncoes.DesativaClassifEconomica("02", "02", "04A", "A0", "A2", 2023, _LogVersao)

        ActualizacoesFuncoes.DesativaClassifEconomica("01", "02", "04B", "B0", "00", 2023, _LogVersao)

    End Sub
    ''' <summary>
    ''' Must stay equal to the version text in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Version = "2012.533"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' A fixed value, so every run reports the same creation time.
            CreatedOn = New Date(2023, 1, 18, 10, 5, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point. It calls MotherRun, not ChildRun directly.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
