Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.System
Imports MilaLia.Core.Parsers


Namespace DAL
Partial Public Class AnoEconomicoConfService2
    ''' <summary>
    ''' Once-only rollover of NovoAno. A value with more than four characters exits at once. That
    ''' includes negative years like -2021, which is five characters and is how archived rows are
    ''' marked below.
    ''' </summary>
    Public Sub CheckUpdatesNovoAno_2021(ByVal NovoAno As Integer, ByVal UsaAse As Boolean, ByVal LogUtilizadorIP As String)
        'Executar código uma única vez, se existir o código do ano seguinte na base de dados
        If NovoAno.ToString.Length > 4 Then Exit Sub

        ' The log user is limited to 50 characters. "NA2021-" takes 7, leaving 43 for the IP text.
        Dim UtilizadorLOG As String = Left("NA2021" & "-" & LogUtilizadorIP, 50)
        Dim GeneratedSQl As String = ""

        'Adicionar códigos 1 às fontes de financiamento com saldo - Na posse do Tesouro
        '117/118 - Remuneração recebida em numerário/espécie
        '115/116 – Remuneração recebida em numerário/espécie     
        '[A] 111/114 – Remuneração certa e permanente    
        '122/124-132/134 Reposição não abatidas nos pagamentos
        Dim dict115 As New Dictionary(Of String, String)
        ' Maps a funding number that may exist in the new year to the number it is renamed to. Add
        ' throws on a repeated key, so each old number may appear only once. The values also form
        ' the keep-list of the DELETE after the loop.
        dict115.Add("111", "311017")
        dict115.Add("111095", "311095")
        dict115.Add("111096", "311096")
        dict115.Add("113", "313017")
        dict115.Add("113019", "313019")
        dict115.Add("119", "319019")
        dict115.Add("119017", "319017")
        dict115.Add("121", "522017")
        dict115.Add("121019", "522019")
        dict115.Add("121095", "522095")
        dict115.Add("121096", "522096")
        dict115.Add("123", "515017")
        dict115.Add("123019", "515019")
        dict115.Add("123095", "515095")
        dict115.Add("123096", "515096")
        dict115.Add("129", "541017")
        dict115.Add("129019", "541019")
        dict115.Add("129095", "541095")
        dict115.Add("129096", "541096")

        dict115.Add("243", "443017")
        dict115.Add("243019", "443019")

        dict115.Add("282", "482017")


        dict115.Add("288", "488017")
        dict115.Add("288019", "488019")

        ' The expected revenue lines are taken for 2021 whatever NovoAno is.
        Dim ListFinal115 = GetListaRubricasReceita2019(2021)
        Dim dictAbreviaturas As New Dictionary(Of String, String)
        dictAbreviaturas.Add("Bancos e outras instituições financeiras", "Banc. outr. inst. financ.")
        dictAbreviaturas.Add("Financ. Comunitário em Proj. Co-Financiados", "Financ. Comun. Proj. Co-Financ.")
        dictAbreviaturas.Add("Multas e penalidades diversas", "Mult. Penal. Div.")
        dictAbreviaturas.Add("Outras - Indemnizações", "Outras Indemn.")
        dictAbreviaturas.Add("Privadas", "Privadas")
        dictAbreviaturas.Add("Rep. não abatidas nos pagamentos - Capital", "Rep. N/ Abatidas - Capital")
        dictAbreviaturas.Add("Rep. não abatidas nos pagamentos - Correntes", "Rep. N/ Abatidas - Correntes")
        dictAbreviaturas.Add("Saldo - Na posse do serviço - Capital", "Saldo P. Serviço - Capital")
        dictAbreviaturas.Add("Saldo - Na posse do serviço - Correntes", "Saldo P. Serviço - Correntes")
        dictAbreviaturas.Add("Saldo - Na posse do Tesouro - Capital", "Saldo P/ Tesouro - Capital")
        dictAbreviaturas.Add("Saldo - Na posse do Tesouro - Correntes", "Saldo P/ Tesouro - Correntes")
        dictAbreviaturas.Add("Serviços - Alimentação e alojamento", "Serv. Alimentação")
        dictAbreviaturas.Add("Serviços - Outros", "Serviços - Outros")
        dictAbreviaturas.Add("Taxas diversas", "Taxas diversas")
        dictAbreviaturas.Add("Transf. Adm. Local - Manuais escolares - 1º Ciclo", "Manuais 1º ciclo")
        dictAbreviaturas.Add("Transf. Adm. Local - Manuais escolares - 2º Ciclo", "Manuais 2º ciclo")
        dictAbreviaturas.Add("Transf. Adm. Local - Manuais escolares - 3º Ciclo", "Manuais 3º ciclo")
        dictAbreviaturas.Add("Transf. Adm. Local - Manuais escolares - Secund.", "Manuais Sec.")
        dictAbreviaturas.Add("Transf. correntes - Instituições sem fins lucrativ", "Inst. S/ Fins Lucr.")
        dictAbreviaturas.Add("Transferências - Financiamento da UE - Outras", "Financ. UE - Outras")
        dictAbreviaturas.Add("Transferências Capital - Adm. Central", "Transf. Capital")
        dictAbreviaturas.Add("Transferências correntes - Administração Central", "Transf. Correntes")
        dictAbreviaturas.Add("Transferências correntes - Outras", "Transf. Correntes - Outras")
        dictAbreviaturas.Add("Venda de bens - Outros", "Venda Bens Outras")
        dictAbreviaturas.Add("Venda de mercadorias", "Venda Bens Mercad.")
        dictAbreviaturas.Add("Venda produtos agrícolas e pecuários", "Venda Prod. agrí. pecu.")
        dictAbreviaturas.Add("Venda produtos alimentares e bebidas", "Venda Prod. alim. bebidas")
        dictAbreviaturas.Add("Apostas desportivas a cota - Desporto Escolar - Outros", "Apostas D.E. - Outros")
        dictAbreviaturas.Add("Transferências correntes - Outras diversas", "TransF. C. Outros")

        dictAbreviaturas.Add("Transf. correntes - Instituições sem fins lucrativos", "Transf. Inst. S/ Fins Lucr.")
        dictAbreviaturas.Add("Transf. Adm. Local - Manuais escolares - Secund. ", "Manuais Sec.")

        ' Runs before the loop, so the 16.01.05.CT.00 row stored with the tesouro Capital
        ' designation already carries the Correntes one when revenue rows are checked.
        GeneratedSQl = "UPDATE D_ReceitasEstado SET " &
                   "Designacao='Saldo - Na posse do Tesouro - Correntes', " &
                   "ModifiedOn=GETDATE(), " &
                   "ModifiedBy=@UtilizadorLOG " &
                    "WHERE AnoEconomico=" & NovoAno & " AND Rubrica='16.01.05.CT.00' " &
                    "AND Designacao='Saldo - Na posse do tesouro - Capital'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))

        Dim IdChangeFonteFinanc = 0

        For Each ffAntiga In dict115.Keys
            ' Each key gets the next multiple of 10, 10 to 240 for the 24 entries. It is used only
            ' when a new funding source has to be created.
            IdChangeFonteFinanc += 10

            GeneratedSQl = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE (AnoEconomico = @NovoAno) AND (NumFonteFinanciamento = @ffAntiga) " &
                           "GROUP BY PK_FonteFinanciamento"
            Dim dtFfUpdate As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.Parameter("NovoAno", NovoAno), SQL.Parameter("ffAntiga", ffAntiga))

            ' If the old number is absent, a source is created with the new number. Otherwise the
            ' existing row is renumbered in place, so its PK and the revenue rows pointing at it
            ' stay. Descricao is also set to the new number.
            If dtFfUpdate.Rows.Count = 0 Then
                ActualizacoesFuncoes.CriaNovaFonteFinanciamento(dict115(ffAntiga), NovoAno, UtilizadorLOG, IdChangeFonteFinanc)
            Else
                GeneratedSQl = "UPDATE D_FonteFinanciamento SET " &
                                    "NumFonteFinanciamento = '" & dict115(ffAntiga) & "', " &
                                    "Descricao = '" & dict115(ffAntiga) & "', " &
                                    "ModifiedBy = @UtilizadorLOG " &
                                    "WHERE (PK_FonteFinanciamento = " & dtFfUpdate.Rows(0).Try("PK_FonteFinanciamento", 0) & ") "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
            End If

            ' From here on rows are looked up by the new number, which fits both branches above.
            Dim cnu = dict115(ffAntiga)

            Dim ListIDrecIncluir As New List(Of Integer)

            'Verificar se foram criadas linhas nas RubricasReceitaEstado com os códigos correctos
            '115=>111017=>10.99.99.CT.00(ACTUAL)=>10.99.99.CT.00(NOVO)
            GeneratedSQl = "SELECT D_ReceitasEstado.PK_ReceitaEstado, D_ReceitasEstado.Rubrica, D_FonteFinanciamento.NumFonteFinanciamento "
            GeneratedSQl += "FROM D_ReceitasEstado INNER JOIN "
            GeneratedSQl += "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
            GeneratedSQl += "WHERE (D_ReceitasEstado.AnoEconomico = @NovoAno) AND (D_FonteFinanciamento.NumFonteFinanciamento = @FFRec) "

            Dim dtReceitasEstadoAtualizadas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.Parameter("NovoAno", NovoAno), SQL.Parameter("FFRec", cnu))

            For Each linha In (From r18 In ListFinal115 Where r18.FonteFinanciamento = cnu)
                ' Only rows of this funding source are in the table. The match is on the rubric
                ' shown in menus.
                Dim ddll = dtReceitasEstadoAtualizadas.Select("NumFonteFinanciamento = " & cnu & " AND Rubrica = '" & linha._RubricaParaMenus & "'")
                If ddll Is Nothing OrElse ddll.Count = 0 Then
                    'Criar uma nova linha na tabela RubricasReceitaEstadoCom as fontes de financiamento com saldo - Na posse do Tesouro
                    '1º Ciclo
                    Dim left50 As String = linha._Abreviatura

                    If dictAbreviaturas.ContainsKey(left50) Then
                        left50 = dictAbreviaturas(linha._Abreviatura)
                    End If

                    ' Rows created here are not in dtReceitasEstadoAtualizadas, which was read
                    ' before this loop, so the archiving loop below never touches them.
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(cnu, 5, linha._RubricaParaMenus, linha._Descricao, Left(left50, 50), NovoAno, UtilizadorLOG)
                Else
                    ' Only the first row per rubric is kept. Any further row with the same rubric
                    ' and funding source is not in ListIDrecIncluir and is archived below.
                    ListIDrecIncluir.Add(ddll(0).Try("PK_ReceitaEstado", 0))
                End If
            Next

            ' Rows of this funding source that did not match an expected rubric are set aside, not
            ' deleted. Both the year and the foreign key are negated, e.g. 2021 becomes -2021 and
            ' FK 57 becomes -57. The row then drops out of every per-year query and out of the
            ' join to D_FonteFinanciamento, and negating again restores it.
            For Each linhaDer In dtReceitasEstadoAtualizadas.Select("NumFonteFinanciamento = " & cnu & "")
                Dim PKrec = linhaDer.Try("PK_ReceitaEstado", 0)
                If Not ListIDrecIncluir.Contains(PKrec) Then

                    GeneratedSQl = "UPDATE D_ReceitasEstado SET " &
                               "AnoEconomico = -1 * AnoEconomico, " &
                               "FK_FonteFinanciamento = -1 * FK_FonteFinanciamento, " &
                               "ModifiedON = GETDATE(), " &
                               "ModifiedBY = @UtilizadorLOG " &
                                "WHERE (PK_ReceitaEstado = @PK)"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PK", PKrec))
                End If
            Next

        Next

        ' Apagar das tabelas D_FonteFinanciamento todas as linhas com os códigos das fontes de financiamento recebidas (115.dd e 116.dd)
        Dim list115 = dict115.Values.ToList
        ' Every funding source of the year whose number is not one of the dict115 values is
        ' deleted here. Renamed and newly created sources carry those values and survive. Any
        ' source created later in this method must come after this DELETE, or it is removed too.
        GeneratedSQl = "DELETE FROM " & Tables.D_FonteFinanciamento & " " &
                           "WHERE (" & D_FonteFinanciamento.Columns.AnoEconomico & " = @NovoAno) " &
                           "AND (" & D_FonteFinanciamento.Columns.NumFonteFinanciamento & " NOT IN " & UtilService.BuildIN(list115) & ")"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.Parameter("NovoAno", NovoAno))

        'Na Lista de classificação económica adicionar os códigos Activos: 
        '01.02.04A0A1 “Ajudas de custo“, 
        '01.02.20PE00 “Conservação de bens – Outros”,
        '02.01.02A000,  '02.01.02B000, '02.01.02C000, 02.01.040000, '02.01.050000, '02.01.060000, '02.01.070000, '02.01.08B000,
        '02.01.08C000, '02.01.110000, '02.01.150000, '02.01.160000, '02.01.17A000, '02.01.180000
        ' '02.01.20A000, 02.01.20B000, '02.01.20C000, '02.01.20D000, '02.01.20E000, '02.01.20M000, '02.01.20M100, '02.01.20M200,
        '02.01.20M300, '02.01.20MS00, '02.01.210000, '02.02.01A000, '02.02.01E000, '02.02.020000, '02.02.03A000, '02.02.03B000,
        '02.02.03C000, '02.02.03D000, '02.02.03E000, '02.02.040000, '02.02.05A000, '02.02.05B000, '02.02.05C000
        '02.02.080000, '02.02.09A000, '02.02.09B000, '02.02.09C000, '02.02.09D000, '02.02.09F000, '02.02.10A000,
        '02.02.10B000, '02.02.10C000, '02.02.10D000, '02.02.12B000, '02.02.13A000, '02.02.13B000
        ' '02.02.14A000, '02.02.14D000
        '02.02.15A0A0, '02.02.15B0A0, 02.02.15A0B0, 02.02.15B0B0
        '02.02.17C0A0, '02.02.17C0B0, '02.02.17C0C0, '02.02.17C0D0, '02.02.17C0E0, '02.02.17C0F0, 02.02.180000, 02.02.19A0A0,
        '02.02.19A0B0, '02.02.19B000, '02.02.19C000, '02.02.20A0B0, '02.02.20A0C0, '02.02.20E0A0, '02.02.20E0PE, '02.02.25B000
        'Atenção algumas classifs não têm uma terminação nos SubAlinea (Secção A())
        'Outros Serviços - Diversos:02.02.25B000

        Dim listClassif As New List(Of Tuple(Of String, String, String))

        'Transferências correntes - Estado - DGEstE: 04.03.014239
        'Transferências correntes - Admin. Local: 04.05.010000
        'Apostas desportivas a cota - Desporto Escolar - Outros: 04.08.02B0A0
        'Edifícios - conservação e reparação: 07.01.03A0B0
        'Construções diversas:	07.01.040000
        'Hardware de comunicações:	07.01.07A0A0
        'Impressoras, fotocopiadoras ,Scanner:	07.01.07A0B0
        'Equipamento informático - outros:	07.01.07A0C0
        'Software de comunicações:	07.01.08A0A0
        'Software - outro:	07.01.08A0B0
        'Equip. administrativo p/ escritório:	07.01.09A0BA
        'Equip. administrativo - outro:	07.01.09A0B0
        'Equip. administrativo p/ reprografia:	07.01.09A0BR
        'Equip.  básico - equip. mob. ensino:	07.01.10A0BE
        'Equipamento básico - biblioteca:	07.01.10A0BB
        'Equipamento básico - desp. e lazer:	07.01.10A0BD
        'Equipamento básico - alimentação:	07.01.10A0BA
        'Outros investimentos:	07.01.150000
        'Habitações - locação financeira:	07.02.020000
        'Edifícios - conservação e reparação :	07.03.020000

        'Transf. correntes - Instituições sem fins lucrativos: 04.08.04
        'Transferências de capital - Adm. Central (Estado): 09.01.01.BAS.00
        'Transferências de capital –Administração Local:	09.02.00.BAS.00
        'Aquisição de Bens de Capital:	07.01.03.A0B0
        'Manuais escolares - 1º ciclo	02.01.20M100
        'Manuais escolares - 2º ciclo	02.01.20M200
        'Manuais escolares - 3º ciclo	02.01.20M300
        'Manuais escolares - secundário	02.01.20MS00

        'Outros Serviços - Aluguer de instalações desportivas: 	02.02.25A000
        'TE - Pagamentos à Parque Escolar	02.02.20E0PE
        listClassif.Add(Tuple.Create("01.02.04A0A1", "Ajudas de custo", "P"))
        listClassif.Add(Tuple.Create("01.02.20PE00", "Conservação de bens - outros", "G"))
        listClassif.Add(Tuple.Create("02.01.02A000", "Combustíveis e lubrificantes - viaturas", "C"))
        listClassif.Add(Tuple.Create("02.01.02B000", "Combustíveis e lubrificantes - máquinas", "C"))
        listClassif.Add(Tuple.Create("02.01.02C000", "Combustíveis e lubrificantes - outros", "C"))
        listClassif.Add(Tuple.Create("02.01.040000", "Limpeza e higiene", "D"))
        listClassif.Add(Tuple.Create("02.01.050000", "Alimentação - refeições confecionadas", "G"))
        listClassif.Add(Tuple.Create("02.01.060000", "Alimentação - géneros para confecionar", "G"))
        listClassif.Add(Tuple.Create("02.01.070000", "Vestuário e artigos pessoais", "A"))
        listClassif.Add(Tuple.Create("02.01.08B000", "Material de escritório - consumíveis", "D"))
        listClassif.Add(Tuple.Create("02.01.08C000", "Material de escritório - Outro", "D"))
        listClassif.Add(Tuple.Create("02.01.110000", "Material de consumo clínico", "G"))
        listClassif.Add(Tuple.Create("02.01.150000", "Prémios, condecorações e ofertas", "G"))
        listClassif.Add(Tuple.Create("02.01.160000", "Mercadorias para venda", "G"))
        listClassif.Add(Tuple.Create("02.01.17A000", "Ferramentas e utensílios", "B"))
        listClassif.Add(Tuple.Create("02.01.180000", "Livros e documentação técnica", "B"))
        listClassif.Add(Tuple.Create("02.01.20A000", "Material de educação, cultura e recreio - laboratórios", "B"))
        listClassif.Add(Tuple.Create("02.01.20B000", "Material de educação, cultura e recreio - livros biblioteca", "B"))
        listClassif.Add(Tuple.Create("02.01.20C000", "Material de educação, cultura e recreio - outros biblioteca", "B"))
        listClassif.Add(Tuple.Create("02.01.20D000", "Material de educação, cultura e recreio - desporto e lazer", "B"))
        listClassif.Add(Tuple.Create("02.01.20E000", "Material de educação, cultura e recreio - outros biblioteca", "B"))
        listClassif.Add(Tuple.Create("02.01.20M000", "Manuais escolares", "B"))
        listClassif.Add(Tuple.Create("02.01.20M100", "Manuais escolares - 1º ciclo", "B"))
        listClassif.Add(Tuple.Create("02.01.20M200", "Manuais escolares - 2º ciclo", "B"))
        listClassif.Add(Tuple.Create("02.01.20M300", "Manuais escolares - 3º ciclo", "B"))
        listClassif.Add(Tuple.Create("02.01.20MS00", "Manuais escolares - secundário", "B"))
        listClassif.Add(Tuple.Create("02.01.210000", "Outros bens", "D"))
        listClassif.Add(Tuple.Create("02.02.01A000", "Encargos de instalações - água", "C"))
        listClassif.Add(Tuple.Create("02.02.01E000", "Encargos de instalações - eletricidade", "C"))
        listClassif.Add(Tuple.Create("02.02.020000", "Limpeza e higiene", "C"))
        listClassif.Add(Tuple.Create("02.02.03A000", "Conservação de bens - edifícios", "F"))
        listClassif.Add(Tuple.Create("02.02.03B000", "Conservação de bens - equipamento básico", "F"))
        listClassif.Add(Tuple.Create("02.02.03C000", "Conservação de bens - viaturas", "F"))
        listClassif.Add(Tuple.Create("02.02.03D000", "Conservação de bens - equipamento administrativo", "F"))
        listClassif.Add(Tuple.Create("02.02.03E000", "Conservação de bens - outros", "F"))
        listClassif.Add(Tuple.Create("02.02.040000", "Locação de edifícios", "E"))
        listClassif.Add(Tuple.Create("02.02.05A000", "Locação hardware informático", "E"))
        listClassif.Add(Tuple.Create("02.02.05B000", "Locação software informático", "E"))
        listClassif.Add(Tuple.Create("02.02.05C000", "Locação mat. informático - outro", "E"))
        listClassif.Add(Tuple.Create("02.02.080000", "Locação de outros bens", "E"))
        listClassif.Add(Tuple.Create("02.02.09A000", "Comunicações - acessos à internet", "C"))
        listClassif.Add(Tuple.Create("02.02.09B000", "Avença / CTT", "C"))
        listClassif.Add(Tuple.Create("02.02.09C000", "Comunicações fixas de voz", "C"))
        listClassif.Add(Tuple.Create("02.02.09D000", "Comunicações móveis", "C"))
        listClassif.Add(Tuple.Create("02.02.09F000", "Outros serviços de comunicações", "C"))
        listClassif.Add(Tuple.Create("02.02.10A000", "Transportes - visitas de estudo", "A"))
        listClassif.Add(Tuple.Create("02.02.10B000", "Transportes - outras despesas", "A"))
        listClassif.Add(Tuple.Create("02.02.10C000", "Transportes - pessoal", "A"))
        listClassif.Add(Tuple.Create("02.02.10D000", "Transportes - exames", "A"))
        listClassif.Add(Tuple.Create("02.02.12B000", "Seguros", "G"))
        listClassif.Add(Tuple.Create("02.02.13A000", "Deslocações e estadias - exames", "A"))
        listClassif.Add(Tuple.Create("02.02.13B000", "Deslocações e estadias - outros", "A"))
        listClassif.Add(Tuple.Create("02.02.14A000", "Estudos e proj. natureza informática", "G"))
        listClassif.Add(Tuple.Create("02.02.14D000", "Estudos, pareceres e projetos - Outros", "G"))
        listClassif.Add(Tuple.Create("02.02.15A0A0", "Formação - TIC - pessoal docente", "G"))
        listClassif.Add(Tuple.Create("02.02.15B0A0", "Formação - outras - pessoal docente", "G"))
        listClassif.Add(Tuple.Create("02.02.15A0B0", "Formação - TIC - pessoal não docente", "G"))
        listClassif.Add(Tuple.Create("02.02.15B0B0", "Formação - outras - pessoal não docente", "G"))
        listClassif.Add(Tuple.Create("02.02.17C0A0", "Publicidade - da entidade", "G"))
        listClassif.Add(Tuple.Create("02.02.17C0B0", "Publicidade - de cursos", "G"))
        listClassif.Add(Tuple.Create("02.02.17C0C0", "Publicidade - concursos pessoal docente", "G"))
        listClassif.Add(Tuple.Create("02.02.17C0D0", "Publicidade - concursos pesoal não docente", "G"))
        listClassif.Add(Tuple.Create("02.02.17C0E0", "Publicidade - aquis. bens e serviços", "G"))
        listClassif.Add(Tuple.Create("02.02.17C0F0", "Publicidade - outros", "G"))
        listClassif.Add(Tuple.Create("02.02.180000", "Vigilância e segurança", "G"))
        listClassif.Add(Tuple.Create("02.02.19A0A0", "AT - Impressoras, fotocopiad., scanner", "F"))
        listClassif.Add(Tuple.Create("02.02.19A0B0", "AT - Equipamento informático - outros", "F"))
        listClassif.Add(Tuple.Create("02.02.19B000", "AT - Software informático", "F"))
        listClassif.Add(Tuple.Create("02.02.19C000", "Assistência técnica - outros", "F"))
        listClassif.Add(Tuple.Create("02.02.20A0B0", "Outros TE - contratos de impressão", "G"))
        listClassif.Add(Tuple.Create("02.02.20A0C0", "Outros TE - de natureza informática", "G"))
        listClassif.Add(Tuple.Create("02.02.20E0A0", "Outros TE - outros diversos", "G"))
        listClassif.Add(Tuple.Create("02.02.20E0PE", "TE - Pagamentos à Parque Escolar", "E"))
        listClassif.Add(Tuple.Create("02.02.25B000", "Outros Serviços - Diversos", "G"))
        listClassif.Add(Tuple.Create("02.02.25A000", "Outros serviços - Aluguer de instalações desportivas", "E"))

        listClassif.Add(Tuple.Create("04.03.014239", "Transferências correntes - Estado - DGEstE", "G"))
        listClassif.Add(Tuple.Create("04.05.010000", "Transferências correntes - Admin. Local", "G"))
        listClassif.Add(Tuple.Create("04.08.02B0A0", "Transferências correntes - famílias - outras", "G"))
        listClassif.Add(Tuple.Create("07.01.03A0B0", "Edifícios - conservação e reparação", "H"))
        listClassif.Add(Tuple.Create("07.01.040000", "Construções diversas", "H"))
        listClassif.Add(Tuple.Create("07.01.07A0A0", "Hardware de comunicações", "H"))
        listClassif.Add(Tuple.Create("07.01.07A0B0", "Impressoras, fotocopiadoras, Scanner", "H"))
        listClassif.Add(Tuple.Create("07.01.07A0C0", "Equipamento informático - outros", "H"))
        listClassif.Add(Tuple.Create("07.01.08A0A0", "Software de comunicações", "H"))
        listClassif.Add(Tuple.Create("07.01.08A0B0", "Software - outro", "H"))
        listClassif.Add(Tuple.Create("07.01.09A0BA", "Equip. administrativo p/ escritório", "H"))
        listClassif.Add(Tuple.Create("07.01.09A0B0", "Equip. administrativo - outro", "H"))
        listClassif.Add(Tuple.Create("07.01.09A0BR", "Equip. administrativo p/ reprografia", "H"))
        listClassif.Add(Tuple.Create("07.01.10A0BE", "Equip.  básico - equip. mob. ensino", "H"))
        listClassif.Add(Tuple.Create("07.01.10A0BB", "Equipamento básico - biblioteca", "H"))
        listClassif.Add(Tuple.Create("07.01.10A0BD", "Equipamento básico - desp. e lazer", "H"))
        listClassif.Add(Tuple.Create("07.01.10A0BA", "Equipamento básico - alimentação", "H"))
        listClassif.Add(Tuple.Create("07.01.150000", "Outros investimentos", "H"))
        listClassif.Add(Tuple.Create("07.02.020000", "Habitações - locação financeira", "H"))
        listClassif.Add(Tuple.Create("07.03.020000", "Edifícios - conservação e reparação", "H"))

        'Limpar todos códigos ativos do próximo ano
        GeneratedSQl = "DELETE FROM D_ClassificacaoEcAnoEc WHERE (AnoEconomico = @NovoAno)"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.Parameter("NovoAno", NovoAno))

        ' Loaded once, and only rows with all five parts filled. Classifications saved inside the
        ' loop below are not visible to later lookups in it.
        GeneratedSQl = "SELECT PK_ClassificacaoEconomica, Classif1, Classif2, Classif3, Alinea, SubAlinea " &
            "FROM  D_ClassificacaoEconomica " &
            "WHERE (Classif1 <> '') AND (Classif2 <> '') AND (Classif3 <> '') AND (Alinea <> '') AND (SubAlinea <> '') "
        Dim dtAllClassif As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.EmptyParam)

        Dim objClassif As New ClassificacaoEconomicaService

        For Each linhaClassif In listClassif
            Dim arrCodigos1 = Split(linhaClassif.Item1, ".")
            Dim sClassif1 As String = arrCodigos1(0)
            Dim sClassif2 As String = arrCodigos1(1)
            ' The names do not follow the stored columns: sClassif5 goes to Classif3, sClassif3 to
            ' Alinea and sClassif4 to SubAlinea. For "01.02.04A0A1" the third part "04A0A1" gives
            ' Classif3 "04A", Alinea "A0" and SubAlinea "A1". For "02.01.040000" it gives "040",
            ' trimmed to "04" because its last character is a digit, then Alinea "00" and
            ' SubAlinea "00".
            Dim sClassif3 As String = Mid(arrCodigos1(2), 3, 2)
            Dim sClassif4 As String = Right(arrCodigos1(2), 2)
            Dim sClassif5 As String = Left(arrCodigos1(2), 3)
            If IsNumeric(Right(sClassif5, 1)) Then
                sClassif5 = Left(sClassif5, 2)
            End If

            Dim resclassif As DataRow() = dtAllClassif.Select("Classif1 = '" & sClassif1 & "' AND Classif2 = '" & sClassif2 & "' AND Classif3 = '" & sClassif5 & "' AND Alinea = '" & sClassif3 & "' AND SubAlinea = '" & sClassif4 & "'")

            Dim PKNewClassif As Integer = 0
            If resclassif Is Nothing OrElse resclassif.Count = 0 Then

                'Verifcar se é o caso CXX00 (Ex.: ('06','06','02')
                If sClassif3 = "00" AndAlso sClassif4 = "00" Then
                    'Localizar se a Classificação (Seç.?Lin.0?Col.?00.00) já existe
                    Dim strSqlAux As String = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica " &
                                              "WHERE Classif1='" & sClassif1 & "' AND Classif2='" & sClassif2 & "' AND Classif3='" & sClassif5 & "' AND ISNULL(Alinea,'')='' AND ISNULL(SubAlinea,'')='' "
                    Dim dtAux As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSqlAux, SQL.EmptyParam)
                    If dtAux.Rows.Count > 0 Then
                        PKNewClassif = dtAux.Rows(0).Try("PK_ClassificacaoEconomica", 0)
                        strSqlAux = "UPDATE D_ClassificacaoEconomica SET Alinea='00', SubAlinea='00', modifiedOn=GETDATE(), modifiedBy=@UtilizadorLOG " &
                              "WHERE PK_ClassificacaoEconomica=" & PKNewClassif
                        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSqlAux, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
                    Else
                        PKNewClassif = objClassif.SaveclassifEconomica(0, sClassif1, sClassif2, sClassif5, sClassif3, sClassif4, linhaClassif.Item2, UtilizadorLOG, False)
                    End If
                Else
                    PKNewClassif = objClassif.SaveclassifEconomica(0, sClassif1, sClassif2, sClassif5, sClassif3, sClassif4, linhaClassif.Item2, UtilizadorLOG, False)
                End If

            Else
                PKNewClassif = resclassif(0).Try("PK_ClassificacaoEconomica", 0)
            End If

            ' A PK of 0, the Try default or the value returned by the save, gets no row for the
            ' new year.
            If PKNewClassif = 0 Then
            Else
                'Inserir uma nova linha no Ano Económico do Ano seguinte atualizado 
                objClassif.SaveClassifAnoEcon(0, PKNewClassif, NovoAno, linhaClassif.Item3, True, UtilizadorLOG)
            End If
        Next

        'Eliminar todas as Folhas que estejam associadas a:
        '06.02.03 C000
        '06.02.03 C009 '06.02.03D009
        '11.02.00 0000
        '11.02.00 C009
        '04.03.01 4239
        GeneratedSQl = "SELECT " & D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & " "
        GeneratedSQl += "FROM " & Tables.D_RubricasContabilidade & " "
        Dim listRubricPrincipais As String = "'06.02.03 C000', '06.02.03 C009', '06.02.03 D0D0', '11.02.00 0000', '11.02.00 C009', '04.03.01 4239', '06.02.03 D009', "
        listRubricPrincipais += "'04.05.01 B100', '04.05.01 B200', '04.05.01 B300', '04.05.01 B400', '04.05.01 B500'"
        GeneratedSQl += "WHERE (" & D_RubricasContabilidade.RubricaColumn.QualifiedName &
            " + ' ' + " &
            D_RubricasContabilidade.RubricaAlineaColumn.QualifiedName &
            " + " &
            D_RubricasContabilidade.SubAlineaColumn.QualifiedName &
            " IN (" & listRubricPrincipais & ")) "

        Dim dtRubricas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.EmptyParam)
        Dim ListRubrica As New List(Of Integer)

        If dtRubricas.Rows.Count > 0 Then ListRubrica = dtRubricas.ColumnAsList(Of Integer)("PK_RubricasContabilidade").ToList

        ' With no matching rubric nothing is deleted, so the year's folios are left untouched
        ' rather than filtered against an empty list.
        If ListRubrica.Count > 0 Then
            ' Deletes the folios of the year tied to the listed rubrics. Folios whose description
            ' mentions column 6 are kept. REPLACE makes both spellings match, e.g. 'Receita
            ' COLUNA 6' becomes 'Receita COLUNA6' and matches '%COLUNA6%'.
            GeneratedSQl = "DELETE FROM " & Tables.D_Folio & " " &
                               "WHERE (" & D_Folio.Columns.AnoEconomico & " = @NovoAno) " &
                               "AND (" & D_Folio.Columns.FK_RubricaDaContabilidade & " IN " & UtilService.BuildIN(ListRubrica) & ")" &
                               " AND REPLACE(" & D_Folio.Columns.Descricao & ",'COLUNA 6','COLUNA6') NOT LIKE '%COLUNA6%'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.Parameter("NovoAno", NovoAno))
        End If

        'Efetuar uma cópia do saldo das contas do ano anterior, para o ano a que corresponde o ano atual do ano económico, situação que corresponde ao Menu Saldos Iniciais
        Dim SaldosIniciaisAction = New AnoEconomicoConfService
        ' Loads the year row by its Ano value. Balances are copied from NovoAno - 1 into NovoAno,
        ' e.g. 2020 into 2021.
        Dim anoEc = New D_AnoEconomico(D_AnoEconomico.Columns.Ano, NovoAno)
        SaldosIniciaisAction.UpdateSaldosIniciais(anoEc.PK_AnoEconomico, 1, NovoAno - 1, NovoAno, "Novo Ano " & NovoAno & "", UtilizadorLOG, UsaAse, False)

        'Esta funcionalidade (converter/criar uma Rubrica Contabilística dos códigos) já está desenvolvida para alguns casos! 
        'Para os códigos acima descritos as alterações na Rubrica Contabilística são as seguintes:

        '70.07.02 “Conservação de bens – Outros – PE-OBJ1” ==> 01.02.20PE00 “Conservação de bens – Outros”

        '02.08.00.B000 “Ativos Fixos” ==> Tem que ser eliminado. Quando houver um lançamento para este código pedimos ao utilizador que classifique esse lançamento com outro código. Para o caso de compras recorrentes usar 07.XX.XX.A0XX
        '03.02.09A000 “Pessoal Extra Quadro – Serviços Essenciais” ==>  Tem que ser eliminado. Quando houver um lançamento para este código pedimos ao utilizador que classifique esse lançamento com outro código. Para o caso de compras recorrentes usar 02.02.14D000
        '03.05.099000 “Estágios Profissionalizantes” ==> Tem que ser apagado. Quando houver um lançamento para este código pedimos ao utilizador que classifique esse lançamento com outro código. Para o caso de compras recorrentes usar 02.02.14D000, 02.02.17C0F0
        '06.05.0707 00 “Reposição abatida nos pagamentos” ==> 50.08.99.CT.00 O código 50 não vai ser apagado, mas não são criadas rubricas para este código porque o KCT.
        ConverteClassifProdutos2020_2021(UtilizadorLOG)

        'Nova Fonte de Financiamento:
        '486096, Round 2 Modernização, 9º Aviso Plano Integrado Transição Digital (PPTD), 06.09.01.05.77, Rec. próprias escolas/Agr. escolas/ - UE-Instituições/Out. fundos, SAMA/REACT, 225, Ativa

        'Nova Rubrica Receita:
        '311017, 04.02.99.99.99, 03, Penalidades Manuais MEGA, 06, Receitas de Impostos - Outras - Multas e penalidade diversas

        ActualizacoesFuncoes.CriaNovaFonteFinanciamento("486096", NovoAno, UtilizadorLOG, 225)

        ' 486096 is not in dict115, so it must be created after the DELETE of funding sources
        ' above. Its id 225 is not a multiple of 10, so it never equals one handed out by the loop
        ' (10 to 240).
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("486096", 5, "06.09.01.05.77", "Rec. próprias escolas/Agr. escolas - UE-Instituições/Out. fundos ", "SAMA/REACT", NovoAno, UtilizadorLOG)
        ' The UPDATE below selects the column-6 row by Descricao 'Penalidade Manuais MEGA', the
        ' same text passed here as the abbreviation. Change both together, and keep the UPDATE
        ' after this call.
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311017", 6, "04.02.99.99.99", "Receitas de Impostos - Outras - Multas e penalidade diversas", "Penalidade Manuais MEGA", NovoAno, UtilizadorLOG)

        GeneratedSQl = "UPDATE D_RubricasOrcamentais SET " &
                       "CodigoInternoCol6 = 1, " &
                       "Ativo = 1 " &
                       "WHERE (AnoEconomico = @NovoAno) AND (Coluna = 6) AND (Descricao = 'Penalidade Manuais MEGA') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, GeneratedSQl, SQL.Parameter("NovoAno", NovoAno))

        'Adicionar novas tabelas
        Dim ActualizacoesContabilidadeService = New ActualizacoesService

        'Adicionar tabela das Necessidades Normais
        ActualizacoesContabilidadeService.CriaTabela("CybeLio_DocRelNecessidades")

        'Adicionar tabela de pagamentos em prestações
        ActualizacoesContabilidadeService.CriaTabela("CybeLio_DocEncargos")

        'Adicionar uma nova tabela na base de dados Contabilidade, com a seguinte designação: “LogotiposRelatoriosContabilidade”
        ActualizacoesContabilidadeService.CriaTabela("LogotiposRelatoriosContabilidade")

        'CybeLio_DocFornecedores
        ActualizacoesContabilidadeService.CriaTabela("CybeLio_DocFornecedores")

        'ControloAcessosContabilidade
        ActualizacoesContabilidadeService.CriaTabela("ControloAcessosContabilidade")

        Dim campos As New Dictionary(Of String, String)
        campos.Clear()
        campos("FK_EmailEnviado") = "INT NULL"
        campos("NomeAnexo") = "VARCHAR(150) NULL"
        campos("FicheiroAnexo") = "IMAGE NULL"

        ' This table goes into the Imagens database, not Contabilidade, with PK_EmailEnviadoAnexo
        ' as key.
        AtualizacaoHelper.CriaTabelaComConnection("EmailEnviadoAnexoContabilidade", campos, SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, "PK_EmailEnviadoAnexo")


        ' Fk_Aluno is added only when F_Fornecedor exists in the Ident database.
        Dim exTable As Boolean = AtualizacaoHelper.VerificaExisteTabela("F_Fornecedor", SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident)

        If exTable Then
            AtualizacaoHelper.CriaCampoComConnection("Fk_Aluno", "F_Fornecedor", "INT", SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident)
        End If

        ' These two columns get '' as default, while CodigoCPV below is added without one.
        AtualizacaoHelper.CriaCampoComConnection("CodigoInternoEscola", "P_Produto", "VARCHAR(50) NULL", SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, "''")
        AtualizacaoHelper.CriaCampoComConnection("CodigoInterno", "R_Requisitantes", "VARCHAR(50) NULL", SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, "''")

        AtualizacaoHelper.CriaCampoComConnection("CodigoCPV", "P_Produto", "VARCHAR(20)", SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse)


        ' NumeroOrdem is filled only when the column is first added, so running this again never
        ' renumbers existing warehouses.
        If Not AtualizacaoHelper.VerificaExisteCampoTabela("D_Armazem", "NumeroOrdem", SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse) Then

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, "ALTER TABLE D_Armazem ADD NumeroOrdem INT NULL ", SQL.EmptyParam)

            GeneratedSQl = "SELECT * FROM D_Armazem "
            Dim dtAux As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, GeneratedSQl, SQL.EmptyParam)
            Dim ListSetor As List(Of Integer) = dtAux.Distinct(Of Integer)("FK_Setor").ToList
            For Each setor In ListSetor
                Dim IdChangeArmazem = 0
                ' Numbers restart at 1 for each sector, in ascending PK order. A sector with PKs
                ' 7, 3 and 12 gets 3→1, 7→2, 12→3.
                Dim lddocOB As DataRow() = dtAux.Select("FK_Setor = " & setor & "", "PK_Armazem ASC")
                For Each doc In lddocOB
                    IdChangeArmazem += 1
                    Dim PK As Integer = doc.Try("PK_Armazem", 0)

                    GeneratedSQl = "UPDATE D_Armazem SET NumeroOrdem = @Num, ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_Armazem = @PK) "
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, GeneratedSQl, SQL.Parameter("Num", IdChangeArmazem), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PK", PK))
                Next
            Next
        End If

    End Sub

End Class
End Namespace
