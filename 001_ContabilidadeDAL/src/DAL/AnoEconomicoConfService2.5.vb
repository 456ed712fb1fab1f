' Opens a new economic year in the accounting database. It rebuilds the links between economic
' classifications and that year, adds and renames further classifications, prunes folio rows and
' refreshes state revenue rubrics. It then recomputes initial balances and adds three column-6
' revenue rubrics. Every step runs in one pass inside CheckUpdatesNovoAno_2023 and shares two
' values, the target year NovoAno and the audit tag LogUtilizador. Order matters: the year's
' classification links are deleted before the classification table is read and relinked, and each
' column-6 rubric is created before the UPDATE that finds it by description.
Imports System.Web
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL
Imports System.Data.OleDb
Imports ContabilidadeDAL.DALContab
Imports TipoClassificadorDespesa = ContabilidadeDAL.DALContab.D_TipoClassificadorDespesa
Imports TipoClassificadorReceita = ContabilidadeDAL.DALContab.D_TipoClassificadorReceita
Imports MilaLia.Core.Security

Namespace DAL
Partial Public Class AnoEconomicoConfService2

    ''' <summary>
    ''' Runs the whole new-year update for NovoAno and returns nothing. UsaAse only reaches
    ''' UpdateSaldosIniciais, and LogUtilizadorIP only feeds the audit tag.
    ''' </summary>
    Public Sub CheckUpdatesNovoAno_2023(NovoAno As Integer, UsaAse As Boolean, LogUtilizadorIP As String)

        ' A year whose decimal text is longer than four characters stops the update before any
        ' write. For example, 20231 gives "20231" of length 5 and exits, while 2023 continues.
        If CStr(NovoAno).Length > 4 Then Exit Sub

        '/*------------------------------------------------------------
        '/*-----           NOVO  ANO      2023        ---------
        '/*-----           Alterações classificações económicas
        '/*-----           Alteração da Componente
        '/*----------------------------------------------------------     
        Dim LogUtilizador As String = Left("NA2023" & "-" & LogUtilizadorIP, 50)
        ' LogUtilizador, built just above, is cut to 50 characters; the "NA2023-" prefix takes 7
        ' of them, so at most 43 characters of the caller's IP text survive. StrSql is reused for
        ' every statement below.
        Dim StrSql As String = ""

        ' Each tuple holds a full code in the form C1.C2.XXXXXX, a description, and a one-letter
        ' value (A to H here) that is passed to SaveClassifAnoEcon with the year link. The loop
        ' below splits the code into its five parts.
        Dim ListNovasClassificacoes As New List(Of Tuple(Of String, String, String))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.02A000", "Combustíveis e lubrificantes - viaturas", "C"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.02B000", "Combustíveis e lubrificantes - máquinas", "C"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.02C000", "Combustíveis e lubrificantes - outros", "C"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.08B000", "Material de escritório - consumíveis", "D"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.08C000", "Material de escritório - Outro", "D"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.17A000", "Ferramentas e utensílios", "B"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.20A000", "Material de educação, cultura e recreio - laboratórios", "B"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.20B000", "Material de educação, cultura e recreio - livros biblioteca", "B"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.20C000", "Material de educação, cultura e recreio - outros biblioteca", "B"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.20D000", "Material de educação, cultura e recreio - desporto e lazer", "B"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.20E000", "Material de educação, cultura e recreio - outros biblioteca", "B"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.20M100", "Manuais escolares - 1º ciclo", "B"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.20M200", "Manuais escolares - 2º ciclo", "B"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.20M300", "Manuais escolares - 3º ciclo", "B"))
        ListNovasClassificacoes.Add(Tuple.Create("02.01.20MS00", "Manuais escolares - secundário", "B"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.01A000", "Encargos de instalações - água", "C"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.01E000", "Encargos de instalações - eletricidade", "C"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.03A000", "Conservação de bens - edifícios", "F"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.03B000", "Conservação de bens - equipamento básico", "F"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.03C000", "Conservação de bens - viaturas", "F"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.03D000", "Conservação de bens - equipamento administrativo", "F"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.03E000", "Conservação de bens - outros", "F"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.05A000", "Locação hardware informático", "E"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.05B000", "Locação software informático", "E"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.05C000", "Locação mat. informático - outro", "E"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.09A000", "Comunicações - acessos à internet", "C"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.09B000", "Avença / CTT", "C"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.09C000", "Comunicações fixas de voz", "C"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.09D000", "Comunicações móveis", "C"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.10A000", "Transportes - visitas de estudo", "A"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.10B000", "Transportes - outras despesas", "A"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.10C000", "Transportes - pessoal", "A"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.10D000", "Transportes - exames", "A"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.13A000", "Deslocações e estadias - exames", "A"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.13B000", "Deslocações e estadias - outros", "A"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.15A0A0", "Formação - TIC - pessoal docente", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.15B0A0", "Formação - outras - pessoal docente", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.17C0A0", "Publicidade - da entidade", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.17C0B0", "Publicidade - de cursos", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.17C0C0", "Publicidade - concursos pessoal docente", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.17C0D0", "Publicidade - concursos pesoal não docente", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.17C0E0", "Publicidade - aquis. bens e serviços", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.17C0F0", "Publicidade - outros", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.180000", "Vigilância e segurança", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.19A0A0", "AT - Impressoras, fotocopiad., scanner", "F"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.19A0B0", "AT - Equipamento informático - outros", "F"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.19B000", "AT - Software informático", "F"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.19C000", "Assistência técnica - outros", "F"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.20A0B0", "Outros TE - contratos de impressão", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.20A0C0", "Outros TE - de natureza informática", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.20E0A0", "Outros TE - outros diversos", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.20E0PE", "TE - Pagamentos à Parque Escolar", "E"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.25B000", "Outros Serviços - Diversos", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("02.02.25A000", "Outros serviços - Aluguer de instalações desportivas", "E"))
        ListNovasClassificacoes.Add(Tuple.Create("04.03.014239", "Transferências correntes - Estado - DGEstE", "G"))
        ListNovasClassificacoes.Add(Tuple.Create("04.08.02B0A0", "Transferências correntes - famílias - outras", "G"))

        ' Codes from here start with 07, and their last two characters can be letters. For
        ' example, 07.01.09A0BR gives Classif3 09A, Alinea A0 and SubAlinea BR.
        ListNovasClassificacoes.Add(Tuple.Create("07.01.07A0A0", "Hardware de comunicações", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.07A0B0", "Impressoras, fotocopiadoras, Scanner", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.07A0C0", "Equipamento informático - outros", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.08A0A0", "Software de comunicações", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.08A0B0", "Software - outro", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.09A0BA", "Equip. administrativo p/ escritório", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.09A0B0", "Equip. administrativo - outro", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.09A0BR", "Equip. administrativo p/ reprografia", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.10A0BE", "Equip.  básico - equip. mob. ensino", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.10A0BB", "Equipamento básico - biblioteca", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.10A0BD", "Equipamento básico - desp. e lazer", "H"))
        ListNovasClassificacoes.Add(Tuple.Create("07.01.10A0BA", "Equipamento básico - alimentação", "H"))

        ' Removes every classification link already stored for NovoAno, so a repeated run rebuilds
        ' the year's links from the list instead of meeting links left by an earlier run.
        StrSql = "DELETE FROM D_ClassificacaoEcAnoEc WHERE (AnoEconomico = @NovoAno)"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql,
              SQL.Parameter(Of Integer)("NovoAno", NovoAno))

        ' Reads each classification whose five code parts are all non-empty. The LEFT JOIN plus
        ' ISNULL(anoeconomico,0)>=0 keeps classifications that have no year link, because their
        ' missing year becomes 0. DISTINCT collapses the extra rows the join produces when a
        ' classification is linked to several years.
        StrSql = "SELECT DISTINCT PK_ClassificacaoEconomica, Classif1, Classif2, Classif3, Alinea, SubAlinea "
        StrSql &= "FROM  D_ClassificacaoEconomica "
        StrSql &= "LEFT OUTER JOIN D_ClassificacaoEcAnoEc on fk_classificacao_economica = pk_classificacaoEconomica "
        StrSql &= "WHERE (Classif1 <> '') AND (Classif2 <> '') AND (Classif3 <> '') AND (Alinea <> '') AND (SubAlinea <> '') "
        StrSql &= "AND ISNULL(anoeconomico,0)>=0"

        ' dt is read once, so classifications created inside the loop are not visible to later
        ' lookups in the same run.
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
        ' SrvClassifEcon is shared by every iteration, both for creating classifications and for
        ' writing the year links.
        Dim SrvClassifEcon As New ClassificacaoEconomicaService
        For Each Rec As Tuple(Of String, String, String) In ListNovasClassificacoes
            Dim ClassifRegisto = Rec.Item1
            ' Splitting on "." gives three pieces, and the six-character third piece supplies
            ' Classif3, Alinea and SubAlinea. Alinea starts at its third character, so it overlaps
            ' the last character of a three-character Classif3.
            Dim arrC As String() = Split(ClassifRegisto, ".")
            Dim Classif1 As String = arrC(0)
            Dim Classif2 As String = arrC(1)
            Dim Alinea As String = Mid(arrC(2), 3, 2)
            Dim SubAlinea As String = Right(arrC(2), 2)
            Dim Classif3 As String = Left(arrC(2), 3)
            ' For 02.01.02A000, the piece 02A000 gives Classif3 02A (last character not a digit,
            ' so it is kept), Alinea A0 and SubAlinea 00. For 04.03.014239, the piece 014239 gives
            ' 014, whose last character is a digit, so Classif3 becomes 01, with Alinea 42 and
            ' SubAlinea 39. For 02.02.180000, Classif3 becomes 18 and both Alinea and SubAlinea
            ' are 00.
            If IsNumeric(Right(Classif3, 1)) Then
                Classif3 = Left(Classif3, 2)
            End If

            ' Looks up the parsed code in the snapshot, comparing all five parts as text. The
            ' values come straight from the list above and are placed inside single quotes in the
            ' filter expression.
            Dim dtR As DataRow() = dt.Select("Classif1 = '" & Classif1 & "' AND Classif2 = '" & Classif2 & "' AND Classif3 = '" & Classif3 & "' AND Alinea = '" & Alinea & "' AND SubAlinea = '" & SubAlinea & "'")
            Dim ClassifEconId As Integer = 0

            ' When there is no five-part match, an older partial row is adopted or a new
            ' classification is created. When there is a match, the first matching row's key is
            ' reused in the Else branch.
            If dtR Is Nothing OrElse dtR.Count = 0 Then

                ' (1) se tem Classif2=00 e não tem classif3 corrente e é um registo já existente com 00 em classif2 ( coloca classif 3 e atualiza a existente) 
                If Alinea = "00" AndAlso SubAlinea = "00" Then
                    ' *** TEM QUE VERIFICAR O CASO (1) se já existe um registo para um código . Grava o que já existe com o novo código de 3 letras e atualiza a descrição
                    Dim Sql3 As String = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE Classif1='" & Classif1 & "' AND Classif2='" & Classif2 & "' AND Classif3='" & Classif3 & "' AND ISNULL(Alinea,'')='' AND ISNULL(SubAlinea,'')='' "
                    ' Reached only when Alinea and SubAlinea are both 00, which in the current
                    ' list happens only for 02.02.180000. It looks for an older row with the same
                    ' first three parts whose Alinea and SubAlinea are null or empty.
                    Dim dtA As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql3, SQL.EmptyParam)
                    ' If such a row exists, its key is reused and its Alinea and SubAlinea are set
                    ' to 00, so the old record carries the full five-part code instead of a second
                    ' record being created. Only those two fields and the modification stamp are
                    ' changed.
                    If dtA.Rows.Count > 0 Then
                        ' DataRows.Try falls back to 0 when the key cannot be read, and the check
                        ' after the branch treats 0 as a signal to skip the code.
                        ClassifEconId = DataRows.Try(dtA.Rows(0), "PK_ClassificacaoEconomica", 0)
                        Dim sql4 As String = "UPDATE D_ClassificacaoEconomica SET Alinea='00', SubAlinea='00', modifiedOn=GETDATE(), modifiedBy=@UtilizadorLOG WHERE PK_ClassificacaoEconomica=" & ClassifEconId
                        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql4,
                              SQL.Parameter(Of String)("UtilizadorLOG", LogUtilizador))

                    Else
                        ' When no older row exists either, a new classification is created from
                        ' the parsed parts and the list description, and the key it returns is
                        ' used for the year link.
                        ClassifEconId = SrvClassifEcon.SaveclassifEconomica(0, Classif1, Classif2, Classif3, Alinea, SubAlinea, Rec.Item2, LogUtilizador, False)
                    End If
                Else
                    ' Codes whose Alinea or SubAlinea is not 00 never look for an older partial
                    ' row; they go straight to creation.
                    ClassifEconId = SrvClassifEcon.SaveclassifEconomica(0, Classif1, Classif2, Classif3, Alinea, SubAlinea, Rec.Item2, LogUtilizador, False)
                End If

            Else
                ' Only the key of the existing classification is taken; none of its fields are
                ' changed here.
                ClassifEconId = DataRows.Try(dtR(0), "PK_ClassificacaoEconomica", 0)
            End If
            ' A zero key means no classification was found or created, so no year link is written
            ' for that code.
            If ClassifEconId = 0 Then Continue For

            ' Links the classification to NovoAno, passing the tuple's letter as the fourth
            ' argument.
            SrvClassifEcon.SaveClassifAnoEcon(0, ClassifEconId, NovoAno, Rec.Item3, True, LogUtilizador)

        Next

        ' From here each classification is passed already split: Classif1, Classif2, Classif3, the
        ' dotted prefix, the description, Alinea, SubAlinea, the year, the audit tag and a letter
        ' like those in the list above. For example, 02.02.25C with C0 and 00 corresponds to the
        ' list form 02.02.25C000 under the parsing used in the loop.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "25C", "02.02.25C", "Comissões e serviços bancários", "C0", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "09A", "07.01.09A", "Equip. administrativo - Mob. escritório e de arquivo", "A0", "BM", NovoAno, LogUtilizador, "H")
        ' This call and the next four share 07.01.10A and Alinea A0 and differ only in SubAlinea
        ' (BF, BG, BH, BI, BR), so each one is a separate classification.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equipamento básico - Limpeza e conservação", "A0", "BF", NovoAno, LogUtilizador, "H")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equipamento básico - outro", "A0", "BG", NovoAno, LogUtilizador, "H")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equipamento Básico – Outro equipamento para investigação e formação", "A0", "BH", NovoAno, LogUtilizador, "H")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equip. Básico - Equip. desenho, topografia e cartografia", "A0", "BI", NovoAno, LogUtilizador, "H")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equip. Básico - Equip. Agrícola e Pecuário", "A0", "BR", NovoAno, LogUtilizador, "H")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "11A", "07.01.11A", "Ferramentas e Utensílios", "A0", "A0", NovoAno, LogUtilizador, "H")
        ' The same code, 02.01.08A with A0 and 00, is renamed further down, after this call, to a
        ' text with a capitalised "Escritório".
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "08A", "02.01.08A", "Material de escritório - Papel", "A0", "00", NovoAno, LogUtilizador, "D")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "10A", "02.01.10A", "Produtos Vendidos em Farmácias Privadas", "A0", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "09F", "02.02.09F", "Avenças / CTT", "F0", "A0", NovoAno, LogUtilizador, "C")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "20A", "02.02.20A", "Desenvolvimento de Software", "A0", "A0", NovoAno, LogUtilizador, "E")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "20E", "02.02.20E", "Outros Serviços - Aluguer instalações desportivas", "E0", "PE", NovoAno, LogUtilizador, "E")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "20E", "02.02.20E", "Pagamentos à AMA, I.P.", "E0", "A0", NovoAno, LogUtilizador, "G")

        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("06", "02", "03C", "06.02.03C", "Custas Judiciais", "CI", "00", NovoAno, LogUtilizador, "G")

        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "15A", "02.02.15A", "Formação - TIC - pessoal não docente", "A0", "B0", NovoAno, LogUtilizador, "G")
        ' The description joins two words with ChrW(160), a non-breaking space, so a lookup using
        ' the same text typed with an ordinary space would not match it. The next call does the
        ' same.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "15B", "02.02.15B", "Formação - outras - pessoal" & ChrW(160) & "não docente", "B0", "B0", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "04C", "02.02.04C", "locação edifícios" & ChrW(160) & "outros", "C0", "00", NovoAno, LogUtilizador, "G")
        ' The five regional entries share 04.05.01B with Alinea B1 to B5 and SubAlinea 00. Written
        ' as rubric codes, they are the '04.05.01 B100' to '04.05.01 B500' values kept by the
        ' folio filter below.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Norte", "B1", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Centro", "B2", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Lisboa", "B3", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Algarve", "B4", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Alentejo", "B5", "00", NovoAno, LogUtilizador, "G")

        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "15A", "07.01.15A", "Administração Central - Estado - outros investimentos", "A0", "A0", NovoAno, LogUtilizador, "H")

        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "01F", "02.02.01F", "Encargos das instalações - Outros", "F0", "00", NovoAno, LogUtilizador, "C")

        'FICHEIRO CIMAS 2022
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguros para viaturas e máquinas", "B0", "A0", NovoAno, LogUtilizador, "G")
        ' The 02.02.12B group uses Alinea B0 with seven SubAlineas (A0, B0, CA, CP, CV, CD, D0),
        ' each a separate classification.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguros - Funcionários, alunos e utentes", "B0", "B0", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguro escolar - Acidentes", "B0", "CA", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguro escolar - Prémios", "B0", "CP", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguro escolar - Seguro de viagens", "B0", "CV", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguro escolar - Outras despesas", "B0", "CD", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "12B", "02.02.12B", "Seguros - Outros", "B0", "D0", NovoAno, LogUtilizador, "G")
        ' The four consultancy entries differ in Classif3 (14A to 14D) and use the matching Alinea
        ' A0 to D0 with SubAlinea 00.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "14A", "02.02.14A", "Estudos, pareceres, projetos e consultadoria - Serviços de natureza Informática", "A0", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "14B", "02.02.14B", "Estudos, pareceres, projetos e consultadoria - Serviços de natureza Jurídica", "B0", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "14C", "02.02.14C", "Estudos, pareceres, projetos e consultadoria - Serviços de natureza económica e financeira", "C0", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "14D", "02.02.14D", "Estudos, pareceres, projetos e consultadoria - Outros", "D0", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "16C", "02.02.16C", "Seminários, exposições e similares", "C0", "00", NovoAno, LogUtilizador, "G")
        ' The six 02.02.17A entries use Alinea A0 with SubAlinea A0 to F0. The list above holds
        ' 02.02.17C0A0 to 02.02.17C0F0, which are different codes because Classif3 is 17C there.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - Da entidade", "A0", "A0", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - De cursos", "A0", "B0", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - Concursos Pessoal Docente", "A0", "C0", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - Concursos Pessoal não docente", "A0", "D0", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - Concursos Aquis. de bens e serviços", "A0", "E0", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade Obrigatória - Outros", "A0", "F0", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "20D", "02.02.20D", "Patrocínio judiciário", "D0", "00", NovoAno, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "09E", "02.02.09E", "Serviços integrados de comunicações (pacotes)", "E0", "00", NovoAno, LogUtilizador, "C")

        ' Renames take Classif1, Classif2, Classif3, the new name, Alinea and SubAlinea. No year
        ' is passed, so nothing here ties the rename to NovoAno.
        ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "01", "04", "Limpeza e higiene (Materiais)", "00", "00", LogUtilizador)
        ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "01", "08A", "Material de Escritório - Papel", "A0", "00", LogUtilizador)
        ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "02", "02", "Limpeza e higiene (Serv. Emp. Especializadas)", "00", "00", LogUtilizador)
        ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "02", "05C", "Locação material de informática", "C0", "00", LogUtilizador)
        ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "02", "09B", "Comunicações fixas de Dados", "B0", "00", LogUtilizador)

        'Adiciona ClassifEconomicas simples que valem para o ano novo visto que ja existiam sem Alinea com os mesmos campos e que estão a 00
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "01C", "02.01.01C", "Matérias primas e subsidiárias", "C0", "00", 2023, LogUtilizador, "G")
        ' Unlike the calls above, this call and its neighbours pass the literal year 2023 rather
        ' than NovoAno, so they register these classifications for 2023 whatever year the method
        ' was called with.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "04C", "02.01.04C", "Limpeza e higiene (Materiais)", "C0", "00", 2023, LogUtilizador, "D")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "05C", "02.01.05C", "Alimentaçao-Refeiçoes confeccionadas", "C0", "00", 2023, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "06C", "02.01.06C", "Alimentaçao-Géneros para confeccionar", "C0", "00", 2023, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "07C", "02.01.07C", "Vestuário e artigos pessoais", "C0", "00", 2023, LogUtilizador, "A")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "11C", "02.01.11C", "Material de consumo clínico", "C0", "00", 2023, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "15C", "02.01.15C", "Prémios, condecoraçoes e ofertas", "C0", "00", 2023, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "16C", "02.01.16C", "Mercadorias para venda", "C0", "00", 2023, LogUtilizador, "G")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "18C", "02.01.18C", "Livros e documentaçao técnica", "C0", "00", 2023, LogUtilizador, "B")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "21C", "02.01.21C", "Outros bens", "C0", "00", 2023, LogUtilizador, "D")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "02C", "02.02.02C", "Limpeza e higiene (Serv. Emp. Especializadas)", "C0", "00", 2023, LogUtilizador, "C")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "08C", "02.02.08C", "Locaçao de outros bens", "C0", "00", 2023, LogUtilizador, "E")

        'Grava Classificações Encomicas Por Ficheiro
        ActualizacoesFuncoes.GravaClassificacoesEconomicasPorFicheiro(NovoAno, LogUtilizador)
        'Remove restantes rubricas que não estejam na lista das novas
        StrSql = "SELECT " & D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & " "
        ' Builds a query for the keys of accounting rubrics whose combined code is in the fixed
        ' list. The compared code is Rubrica, a space, then RubricaAlinea and SubAlinea run
        ' together.
        StrSql &= "FROM " & Tables.D_RubricasContabilidade & " "
        ' For example, '04.03.01 4239' is rubric 04.03.01 followed by 4239, the same characters as
        ' the list entry 04.03.014239 above.
        Dim lstCodigos As String = "'06.02.03 C000', '06.02.03 C009', '06.02.03 D0D0', '11.02.00 0000', '11.02.00 C009', '04.03.01 4239', '06.02.03 D009', "
        lstCodigos &= "'04.05.01 B100', '04.05.01 B200', '04.05.01 B300', '04.05.01 B400', '04.05.01 B500'"
        StrSql &= "WHERE (" & D_RubricasContabilidade.RubricaColumn.QualifiedName & " + ' ' + " & D_RubricasContabilidade.RubricaAlineaColumn.QualifiedName & " + " & D_RubricasContabilidade.SubAlineaColumn.QualifiedName & " IN (" & lstCodigos & ")) "

        Dim dtRubricas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        Dim lst As New List(Of Integer)
        If dtRubricas.Rows.Count > 0 Then
            ' lst starts empty and is filled only when rows came back. The cast expects the key
            ' column's values to be Integer.
            lst = CType(DataTables.ColumnAsList(dtRubricas, "PK_RubricasContabilidade"), IEnumerable(Of Integer)).ToList
        End If
        ' The delete runs only when at least one rubric was found; when none is found, no folio
        ' rows are removed at all.
        If lst.Count > 0 Then
            ' Deletes the year's folio rows whose rubric is outside the kept set, but keeps any
            ' whose description contains COLUNA6 or COLUNA 6. REPLACE turns the spaced form into
            ' the unspaced one before the NOT LIKE test, so 'TOTAL COLUNA 6' becomes 'TOTAL
            ' COLUNA6' and survives.
            StrSql = "DELETE FROM " & Tables.D_Folio & " WHERE (" & D_Folio.Columns.AnoEconomico & " = @NovoAno) AND (" & D_Folio.Columns.FK_RubricaDaContabilidade & " NOT IN " & UtilService.BuildIN(lst, "") & ") AND REPLACE(" & D_Folio.Columns.Descricao & ",'COLUNA 6','COLUNA6') NOT LIKE '%COLUNA6%'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql,
                  SQL.Parameter(Of Integer)("NovoAno", NovoAno))

        End If
        ' Creates two funding-source codes for NovoAno; the final integers are passed through as
        ' given.
        ActualizacoesFuncoes.CriaNovaFonteFinanciamento("488096", NovoAno, LogUtilizador, 250)
        ActualizacoesFuncoes.CriaNovaFonteFinanciamento("483102", NovoAno, LogUtilizador, 222)
        ''### RUBRICAS RECEITAS ----
        Dim ListaRubricasReceita As List(Of DTORubricasReceita2019) = GetListaRubricasReceita2019(NovoAno)
        ' The revenue rubric list for NovoAno and its distinct _FF values are handed together to
        ' AtualizaRubricasReceitasEstado, so each funding-source code appears once in ListFF
        ' however many rubrics share it.
        Dim ListFF As List(Of String) = ListaRubricasReceita.Select(Function(x) x._FF).Distinct().ToList
        ActualizacoesFuncoes.AtualizaRubricasReceitasEstado(NovoAno, LogUtilizador, ListaRubricasReceita, ListFF, False, True)

        Dim anoEcSrv As New AnoEconomicoConfService
        ' anoEc is built from the Ano column and NovoAno, and only its PK_AnoEconomico is used, as
        ' the first argument of UpdateSaldosIniciais.
        Dim anoEc As New D_AnoEconomico(D_AnoEconomico.Columns.Ano, NovoAno)
        anoEcSrv.DeleteSaldosIniciasColuna5(1, NovoAno, LogUtilizador)
        ' Column-5 initial balances are removed first, then balances are updated from NovoAno - 1
        ' into NovoAno; for 2023 the source year is 2022. UsaAse is passed through here and
        ' nowhere else.
        anoEcSrv.UpdateSaldosIniciais(anoEc.PK_AnoEconomico, 1, NovoAno - 1, NovoAno, "Novo Ano " & NovoAno, LogUtilizador, UsaAse, False)
        ' CreateSetoresDisponiveisAnoEconomico belongs to this partial class and receives the same
        ' year and audit tag.
        CreateSetoresDisponiveisAnoEconomico(NovoAno, LogUtilizador)

        ' Each of the three column-6 rubrics is created and then marked active with its own
        ' CodigoInternoCol6 (1, 2, 3). The UPDATE finds the row by year, Coluna 6 and a Descricao
        ' equal to the last text passed to the create call, so the two strings have to change
        ' together. Any other column-6 row of that year with the same description is updated as
        ' well.
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311017", 6, "04.02.99.99.99", "Receitas de Impostos - Outras - Multas e penalidade diversas", "Penalidade Manuais MEGA", NovoAno, LogUtilizador)
        StrSql = "UPDATE D_RubricasOrcamentais SET CodigoInternoCol6 = 1, Ativo = 1 WHERE (AnoEconomico = @NovoAno) AND (Coluna = 6) AND (Descricao = 'Penalidade Manuais MEGA') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql,
              SQL.Parameter(Of Integer)("NovoAno", NovoAno))

        ' Guias de Reposição receives internal code 2. Both of its description arguments are the
        ' same text the UPDATE below matches.
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311017", 6, "15.01.01.02.11", "Guias de Reposição", "Guias de Reposição", NovoAno, LogUtilizador)
        StrSql = "UPDATE D_RubricasOrcamentais SET CodigoInternoCol6 = 2, Ativo = 1 WHERE (AnoEconomico = @NovoAno) AND (Coluna = 6) AND (Descricao = 'Guias de Reposição') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql,
              SQL.Parameter(Of Integer)("NovoAno", NovoAno))

        ' Impostos/Indemnizações receives internal code 3 and is matched the same way, by its
        ' description in column 6 of NovoAno.
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311017", 6, "13.01.01.99.99", "Impostos/Indemnizações", "Impostos/Indemnizações", NovoAno, LogUtilizador)
        StrSql = "UPDATE D_RubricasOrcamentais SET CodigoInternoCol6 = 3, Ativo = 1 WHERE (AnoEconomico = @NovoAno) AND (Coluna = 6) AND (Descricao = 'Impostos/Indemnizações') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql,
              SQL.Parameter(Of Integer)("NovoAno", NovoAno))

    End Sub


End Class
End Namespace
