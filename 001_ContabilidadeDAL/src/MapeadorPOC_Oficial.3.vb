' Selects, builds and parses the accounts of an official chart of accounts (PlanoDeContas) for a
' given year, and loads mapping tables from embedded CSV resources. Account codes are written by
' the BuildContaPoc variants as "Conta#FF_Atv_Classif", optionally with "_TipoFolio", plus the
' suffix from UtilsSNCService.SetMedidaNaContaSNC; DesBuildContaPoc splits that form back into its
' pieces. The CSV loaders split the text on line breaks and fields on ";", read fixed column
' positions and skip blank lines. Two loaders keep their result in shared fields
' (ListaContasSNC_ASE with AnoListaContasSNC_ASE, and DcContasSNC_31_32) and return that same
' instance on later calls; an empty result is never reused.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DAL


Partial Public Class MapeadorPOC_Oficial

#Region "ContasPOC_Oficial"

    ''' <summary>
    ''' Gets the year's chart, turns the classification ids into classification strings and
    ''' normalises the funding-source number. It then keeps active accounts whose activity is
    ''' NumAtividade or "0" and whose classification is in the mapped list. When ContaInicial is
    ''' given, only those account codes are considered, with EncontraContasNoPlano as a fallback. A
    ''' ContaInicial that is empty but not Nothing leaves Res empty, so the result is empty. The
    ''' last filter keeps funding source NumFF or "000" and a classification value above 100.
    ''' </summary>
    Public Shared Function GetContaPocOficial_SemPontos_2017(Ano As Integer, LFkClassif As List(Of Integer), NumFF As String, NumAtividade As String, ContaInicial As List(Of String)) As List(Of DALDTOs.DTOContas)

        Dim LNovaClass As List(Of String)

        Dim L As New List(Of DALDTOs.DTOContas)
        Dim PC As PlanoDeContas

        PC = GetMapeadorContasOficial(Ano)

        LNovaClass = GetMapClassifEcon(LFkClassif, True)

        Dim Res As New List(Of DALDTOs.DTOContas)

        NumFF = GetNumFFParaContaSNC(NumFF, Ano)

        If Ano < 2021 Then
            ' Before 2021 the full number is kept only when it equals the FF returned by GetFF_119
            ' for "017"; any other number is cut to its first three characters, so "123456"
            ' becomes "123".
            NumFF = If(NumFF = DAL.FFService.GetFF_119(Ano, "017"), NumFF, Left(NumFF, 3))
        End If

        If ContaInicial IsNot Nothing Then
            If ContaInicial.Count > 0 Then
                Res = PC.Ativas.FindAll(Function(x) ContaInicial.Contains(x._CodigoConta))
                Res = Res.FindAll(Function(x)
                                      Return (x._Actividade = NumAtividade OrElse x._Actividade = "0") _
                                        AndAlso LNovaClass.Contains(x._Classificacao)
                                  End Function)

                ' The fallback search runs only when no exact code from ContaInicial survived the
                ' activity and classification filter, and it applies the same predicate.
                If Res.Count = 0 Then
                    Res = EncontraContasNoPlano(PC, Ano, ContaInicial, Function(x)
                                                                           Return (x._Actividade = NumAtividade OrElse x._Actividade = "0") _
                                                                            AndAlso LNovaClass.Contains(x._Classificacao)
                                                                       End Function)
                    Res = Res.OrderBy(Function(x) x._CodigoConta).ToList
                End If
            End If
        Else
            Res = PC.Ativas.FindAll(Function(x) (x._Actividade = NumAtividade OrElse x._Actividade = "0") _
                                            AndAlso LNovaClass.Contains(x._Classificacao))
        End If

        If Res.Count > 0 Then
            ' Val reads the leading number of the classification, so "201" passes, "02" (2) fails,
            ' and text with no leading digits gives 0 and is dropped.
            L = Res.Where(Function(x) (x._FonteFinanc = NumFF OrElse x._FonteFinanc = "000") _
                          AndAlso Val(x._Classificacao) > 100
                          ).ToList
        End If

        If L Is Nothing Then
            L = New List(Of DALDTOs.DTOContas)
        End If

        ' The order is by string, not by number, so "1000" comes before "201".
        Return L.OrderBy(Function(x) x._Classificacao).ToList
    End Function

    ''' <summary>
    ''' Gera os Causais Contabilísticos para o Oficial como eram feitos até 2016
    ''' </summary>
    Public Shared Function TryBuildContaPocOficial_Outros(Classif As String, FF As String, Ativ As String) As DALDTOs.DTOContas

        Dim ContaP As String = ""
        Dim Desc As String = ""
        Dim ClassAA As String = ""
        Dim Tipo As String = ""

        ' Returns a DTO with empty account code and description, Classif passed in both
        ' classification positions, the given FF and activity, and zero, False or empty in every
        ' other argument.
        Dim a As New DALDTOs.DTOContas(0, ContaP, Desc, False, False, Classif, Classif, FF, Ativ, 0, "", "", "", False, "", False)
        Return a
    End Function

    ''' <summary>
    ''' Consante da FFRepercucao no IGEFE. Usar esta Função para garantir contas com codigo - FFRepCod_Atv#ID.Classif
    ''' </summary>
    Public Shared Function GetContaPocOficial(Ano As Integer, FKClassif As Integer, Classificacao As String, IDFF As Integer, IDAtividade As Integer, ContaInicial As List(Of String)) As DALDTOs.DTOContas
        ' The records are loaded by id so that their numbers, not their ids, reach the
        ' string-based GetContaPocOficial.
        Dim FF As New D_FonteFinanciamento(IDFF)
        Dim Atv As New D_Atividade(IDAtividade)
        Return GetContaPocOficial(Ano, FKClassif, Classificacao, FF.NumFonteFinanciamento, Atv.NumAtividade, ContaInicial)

    End Function

    ''' <summary>
    ''' Reverses BuildContaPoc by splitting on "#" and then on "_". For example,
    ''' "62.1.1#123_045_201_D" gives ContaP "6211", FF "123", Atv "045" and ClassIdent "201", and
    ''' any fourth piece is ignored. Description, AA classification, type and rubric fields come
    ''' from the chart when the account exists there. Otherwise they stay empty or zero.
    ''' </summary>
    Public Shared Function DesBuildContaPoc(Conta As String, AnoEconomico As Integer) As LConta

        Dim Con As New DAL.ContasService
        Dim PC As PlanoDeContas

        PC = GetMapeadorContasOficial(AnoEconomico)

        Dim pcs() As String = Split(Conta, "#")
        ' The dots are removed before the lookup, so "62.1.1" is looked up as "6211"; the dotted
        ' form is not used as a key.
        Dim ContaP As String = Replace(pcs(0), ".", "")

        Dim FF As String = ""
        Dim Atv As String = ""
        Dim ClassIdent As String = ""

        Dim DescPOCP As String = ""
        Dim ClassifAAPOCP As String = ""
        Dim ContaAtivaPOCP As Integer = 0
        Dim ContaIOFG As String = ""
        Dim TipoSNC As String = ""

        Dim RubricaBCL1SNC As String = ""
        Dim RubricaBCL2SNC As String = ""
        Dim RubricaNegativaContaSNC As Integer = 0

        Dim K As DALDTOs.DTOContas = Nothing

        If PC.DcContas.ContainsKey(ContaP) Then
            K = PC.DcContas.Item(ContaP)
        End If

        ' Without a "#" the array has a single element, so FF, activity and ClassIdent all stay
        ' empty.
        If UBound(pcs) >= 1 Then
            Dim pcs1() As String = Split(pcs(1), "_")

            If UBound(pcs1) >= 0 Then
                FF = pcs1(0)
            End If

            If UBound(pcs1) >= 1 Then
                Atv = pcs1(1)
            End If

            If UBound(pcs1) >= 2 Then
                ClassIdent = pcs1(2)
            End If
        End If

        If K IsNot Nothing Then

            DescPOCP = K._DescricaoConta
            ClassifAAPOCP = K._ClassificacaoAA
            ' The Boolean flags are passed to LConta as 1 for True and 0 for False.
            ContaAtivaPOCP = If(K._ContaAtiva, 1, 0)
            TipoSNC = K._TipoContaReceitaDespesa

            RubricaBCL1SNC = K._RubricaBCL1
            RubricaBCL2SNC = K._RubricaBCL2
            RubricaNegativaContaSNC = If(K._RubricaNegativa, 1, 0)

        End If

        ' The IGEFE account is derived from the undotted code even when the account is not in the
        ' chart.
        ContaIOFG = GetContaIGEFEOficial(ContaP, AnoEconomico)

        Dim NContas As New LConta(ContaP, DescPOCP, ClassIdent, ClassifAAPOCP, FF, Atv, ContaAtivaPOCP, "",
                                  "", ContaIOFG, 0, TipoSNC,
                                  RubricaBCL1SNC, RubricaBCL2SNC, RubricaNegativaContaSNC)

        Return NContas

    End Function

    ''' <summary>
    ''' From 2018 builds "Conta#FF_Atv_Classif_TipoFolio" plus the medida suffix. Before 2018 it
    ''' delegates to the three-argument overload with the account's own funding source as FFOrigem,
    ''' so the given FFOrigem and TipoFolio are not used for those years. Unlike the other builders,
    ''' it has no "019" override.
    ''' </summary>
    Public Shared Function BuildContaPoc(Ano As Integer, L As DALDTOs.DTOContas, TipoFolio As String,
                                         FFOrigem As String) As String

        If Ano < 2018 Then
            Return BuildContaPoc(Ano, L, L._FonteFinanc)
        End If

        ' Len of Nothing is 0, so a missing or short FF or activity becomes "000"; for example,
        ' "12" becomes "000".
        Dim ID_FF As String = If(Len(L._FonteFinanc) < 3, "000", L._FonteFinanc)
        Dim ID_Atv As String = If(Len(L._Actividade) < 3, "000", L._Actividade)
        Dim ContaP As String = L._CodigoConta

        ' FFOrigem must not be Nothing, because .Length is read. When FFOrigem is longer than 3
        ' characters and ends in "095" or "096", it replaces the FF; for example, FFOrigem
        ' "123095" gives "6211#123095_045_201_D".
        If FFOrigem.Length > 3 AndAlso (FFOrigem.EndsWith("095") OrElse FFOrigem.EndsWith("096")) AndAlso ID_FF <> FFOrigem Then
            ID_FF = FFOrigem
        End If

        Return ContaP & "#" & ID_FF & "_" & ID_Atv & "_" & L._Classificacao & "_" & TipoFolio & UtilsSNCService.SetMedidaNaContaSNC(Ano, FFOrigem)
    End Function

    ''' <summary>
    ''' Builds "Conta#FF_Atv_Classif" plus the medida suffix, with no TipoFolio segment. A FFOrigem
    ''' longer than 3 characters that ends in "019", "095" or "096" replaces the account's FF. Both
    ''' checks assign the same value, so their order does not change the result.
    ''' </summary>
    Public Shared Function BuildContaPoc(Ano As Integer, L As DALDTOs.DTOContas,
                                         FFOrigem As String) As String

        Dim ID_FF As String = If(Len(L._FonteFinanc) < 3, "000", L._FonteFinanc)

        If FFOrigem.Length > 3 AndAlso FFOrigem.EndsWith("019") AndAlso ID_FF <> FFOrigem Then
            ID_FF = FFOrigem
        End If

        If FFOrigem.Length > 3 AndAlso (FFOrigem.EndsWith("095") OrElse FFOrigem.EndsWith("096")) AndAlso ID_FF <> FFOrigem Then
            ID_FF = FFOrigem
        End If

        Dim ID_Atv As String = If(Len(L._Actividade) < 3, "000", L._Actividade)
        Dim ContaP As String = L._CodigoConta

        Return ContaP & "#" & ID_FF & "_" & ID_Atv & "_" & L._Classificacao & UtilsSNCService.SetMedidaNaContaSNC(Ano, FFOrigem)
    End Function

    ''' <summary>
    ''' Same code as the three-argument overload plus "_TipoFolio" from 2018. Before 2018 it
    ''' delegates with the caller's FFOrigem kept, unlike the four-argument BuildContaPoc, which
    ''' passes the account's own funding source.
    ''' </summary>
    Public Shared Function BuildContaPocV2(Ano As Integer, L As DALDTOs.DTOContas,
                                         FFOrigem As String, TipoFolio As String) As String

        If Ano < 2018 Then
            Return BuildContaPoc(Ano, L, FFOrigem)
        End If

        Dim ID_FF As String = If(Len(L._FonteFinanc) < 3, "000", L._FonteFinanc)

        If FFOrigem.Length > 3 AndAlso FFOrigem.EndsWith("019") AndAlso ID_FF <> FFOrigem Then
            ID_FF = FFOrigem
        End If

        If FFOrigem.Length > 3 AndAlso (FFOrigem.EndsWith("095") OrElse FFOrigem.EndsWith("096")) AndAlso ID_FF <> FFOrigem Then
            ID_FF = FFOrigem
        End If

        Dim ID_Atv As String = If(Len(L._Actividade) < 3, "000", L._Actividade)
        Dim ContaP As String = L._CodigoConta

        Return ContaP & "#" & ID_FF & "_" & ID_Atv & "_" & L._Classificacao & "_" & TipoFolio & UtilsSNCService.SetMedidaNaContaSNC(Ano, FFOrigem)
    End Function


    ''' <summary>
    ''' From 2017 a code starting with "#" is prefixed unchanged. Any other code is cut with Mid,
    ''' which is 1-based, so DigitosIniciaisRemover - 1 characters are dropped and at most 100 are
    ''' kept. For example, "621101" with 3 gives "1101". A start of 0 makes Mid throw, and a start
    ''' past the end gives "". Before 2017 the code is only prefixed.
    ''' </summary>
    Public Shared Function BuildContaPoc(Prefixo As String, ContaP As String, Ano As Integer, DigitosIniciaisRemover As Integer) As String
        If Ano >= 2017 Then
            If ContaP.StartsWith("#") Then
                Return Prefixo & ContaP
            Else
                Return Prefixo & Mid(ContaP, DigitosIniciaisRemover, 100)
            End If
        Else
            Return Prefixo & ContaP
        End If
    End Function

    ''' <summary>
    ''' Reads classifications from the embedded SASE chart and returns LConta entries of AA
    ''' classification, description and code. For the ids listed in Dc, the code is replaced by the
    ''' primary key of the Sector row whose SubSector equals the mapped text, when such a row
    ''' exists.
    ''' </summary>
    Public Shared Function GetMapeadorContasSASE() As List(Of LConta)

        Dim Dc As New Dictionary(Of Integer, String)
        ' The key is the number read from column 0; for example, if id 93 is read and the Sector
        ' row with SubSector "10#06#09" has key 17, the entry gets code 17.
        Dc.Add(92, "50#01#06")
        Dc.Add(93, "10#06#09")
        Dc.Add(94, "10#06#10")
        Dc.Add(95, "10#06#11")


        'Sector
        Dim dtSector As DataTable = DALSASE.DB.Select(DALSASE.Sector.Columns.Pk_Sector,
                       DALSASE.Sector.Columns.SubSector).From(DALSASE.Sector.Schema) _
                .ExecuteDataSet.Tables(0)

        Dim DcSector As New Dictionary(Of String, Integer)

        For Each Drx As DataRow In dtSector.Rows
            Dim IDSector As Integer = DataRows.Try(Drx, DALSASE.Sector.Columns.Pk_Sector, 0)
            Dim SubSector As String = DataRows.Try(Drx, DALSASE.Sector.Columns.SubSector, "")
            ' For repeated SubSector values the first row read keeps its key.
            If DcSector.ContainsKey(SubSector) = False Then
                DcSector.Add(SubSector, IDSector)
            End If
        Next

        Dim L As New List(Of LConta)
        Dim PCs() As String = Split(EmbededResourceLoader.LoadEmbeddedText("ListaContasPOC_SASE.csv", System.Text.Encoding.Default), vbNewLine)
        ' The loop stops one short of the last split element, so the text after the final line
        ' break is not read.
        For i = 0 To UBound(PCs) - 1
            If Trim(PCs(i)) <> "" Then
                Dim PC() As String = Split(PCs(i), ";")
                Dim IDClassif As String = PC(0)
                Dim Codigo As Integer = 0

                ' A first column that is not numeric, such as a header row, skips the line.
                If IsNumeric(IDClassif) = False Then
                    'Cabecalho Errado
                    Continue For
                Else
                    Codigo = IDClassif
                End If

                If Dc.ContainsKey(Codigo) Then
                    Dim Classif2 As String = Dc(Codigo)
                    If DcSector.ContainsKey(Classif2) Then
                        Codigo = DcSector(Classif2)
                    End If
                End If


                ' Every kept line needs at least four fields; a shorter line makes the indexing
                ' throw.
                Dim Classificacao As String = PC(1)
                Dim ClassificacaoAA As String = PC(2)
                Dim Descricao As String = PC(3)

                L.Add(New LConta(ClassificacaoAA, Descricao, Codigo))

            End If

        Next

        Return L

    End Function

    ''' <summary>
    ''' Holds the year ListaContasSNC_ASE was built for; the list is reused only when both the year
    ''' matches and the list is not empty.
    ''' </summary>
    Private Shared AnoListaContasSNC_ASE As Integer = 0

    Public Shared Function GetMapeadorContasSNC_SASE(Ano As Integer) As List(Of LConta)

        ' The cached list is reused only when it was built for the same Ano. A call for another
        ' year reads the file again. An empty result is not cached, so the file is read again on
        ' the next call.
        If ListaContasSNC_ASE IsNot Nothing Then
            If ListaContasSNC_ASE.Count > 0 AndAlso AnoListaContasSNC_ASE = Ano Then
                Return ListaContasSNC_ASE
            End If
        End If

        ' Maps more ids than the SASE chart, to subsector texts including the two-level "40#03" to
        ' "40#05", with the same replacement by Sector key.
        Dim Dc As New Dictionary(Of Integer, String)
        Dc.Add(92, "50#01#06")
        Dc.Add(93, "10#06#09")
        Dc.Add(94, "10#06#10")
        Dc.Add(95, "10#06#11")
        Dc.Add(96, "10#03#09")
        Dc.Add(97, "10#03#10")
        Dc.Add(98, "10#03#11")

        Dc.Add(100, "10#09#01")
        Dc.Add(101, "10#09#02")
        Dc.Add(102, "10#09#03")
        Dc.Add(103, "10#09#04")
        Dc.Add(104, "10#09#05")
        Dc.Add(105, "10#09#06")
        Dc.Add(106, "10#09#07")
        Dc.Add(107, "10#09#08")

        Dc.Add(109, "10#10#01")
        Dc.Add(110, "10#10#02")
        Dc.Add(111, "10#10#03")
        Dc.Add(112, "10#10#04")
        Dc.Add(113, "10#10#05")
        Dc.Add(114, "10#10#06")
        Dc.Add(115, "10#10#07")
        Dc.Add(116, "10#10#08")
        Dc.Add(117, "10#10#09")
        Dc.Add(118, "10#10#10")
        Dc.Add(119, "10#10#11")

        Dc.Add(121, "10#11#01")
        Dc.Add(122, "10#11#02")
        Dc.Add(123, "10#11#03")
        Dc.Add(124, "10#11#04")
        Dc.Add(125, "10#11#05")
        Dc.Add(126, "10#11#06")
        Dc.Add(127, "10#11#07")
        Dc.Add(128, "10#11#08")
        Dc.Add(129, "10#11#09")
        Dc.Add(130, "10#11#10")
        Dc.Add(131, "10#11#11")

        Dc.Add(132, "40#03")

        Dc.Add(134, "40#04")
        Dc.Add(135, "40#05")

        'Sector
        Dim dtSector As DataTable = DALSASE.DB.Select(DALSASE.Sector.Columns.Pk_Sector,
                       DALSASE.Sector.Columns.SubSector).From(DALSASE.Sector.Schema) _
                .ExecuteDataSet.Tables(0)

        Dim DcSector As New Dictionary(Of String, Integer)

        For Each Drx As DataRow In dtSector.Rows
            Dim IDSector As Integer = DataRows.Try(Drx, DALSASE.Sector.Columns.Pk_Sector, 0)
            Dim SubSector As String = DataRows.Try(Drx, DALSASE.Sector.Columns.SubSector, "")
            If DcSector.ContainsKey(SubSector) = False Then
                DcSector.Add(SubSector, IDSector)
            End If
        Next

        Dim L As New List(Of LConta)

        Dim NomeFich As String = "ListaContasSNC_SASE.csv"

        ' Chooses the resource by year: 2019 and 2020 use the "_2019" file, 2021 and later the
        ' "_2021" file, and any earlier year, such as 2018, uses the base file.
        Select Case Ano
            Case 2019, 2020
                NomeFich = "ListaContasSNC_SASE_2019.csv"
            Case Is >= 2021
                NomeFich = "ListaContasSNC_SASE_2021.csv"
        End Select

        Dim PCs() As String = Split(EmbededResourceLoader.LoadEmbeddedText(NomeFich, System.Text.Encoding.Default), vbNewLine)
        For i = 0 To UBound(PCs) - 1
            If Trim(PCs(i)) <> "" Then
                Dim PC() As String = Split(PCs(i), ";")
                ' This file keeps the id in column 3, the classification in column 0 and the
                ' description in column 1, so each kept line needs at least four fields.
                Dim IDClassif As String = PC(3)
                Dim Codigo As Integer = 0

                If IsNumeric(IDClassif) = False Then
                    'Cabecalho Errado
                    Continue For
                Else
                    Codigo = IDClassif
                End If

                If Dc.ContainsKey(Codigo) Then
                    Dim Classif2 As String = Dc(Codigo)
                    If DcSector.ContainsKey(Classif2) Then
                        Codigo = DcSector(Classif2)
                    End If
                End If


                Dim ClassificacaoAA As String = PC(2)
                Dim Classificacao As String = PC(0)
                Dim Descricao As String = PC(1)

                ' The entry takes the plain classification from column 0, whereas the SASE chart
                ' uses the AA classification.
                L.Add(New LConta(Classificacao, Descricao, Codigo))

            End If

        Next

        ' The same list instance is returned by later calls for this year, so a caller that
        ' changes it changes what those calls see.
        ListaContasSNC_ASE = L
        AnoListaContasSNC_ASE = Ano

        Return L

    End Function

    ''' <summary>
    ''' Maps column 0 to column 2 of the embedded file and keeps the dictionary in DcContasSNC_31_32
    ''' for every later call. The cache does not depend on a year, and an empty result is built
    ''' again on the next call. Each kept line needs at least six fields, because columns 3 to 5 are
    ''' also read.
    ''' </summary>
    Public Shared Function GetMapeadorContasSNC_31_32() As Dictionary(Of String, String)

        If DcContasSNC_31_32 IsNot Nothing Then
            If DcContasSNC_31_32.Count > 0 Then
                Return DcContasSNC_31_32
            End If
        End If


        Dim Dc As New Dictionary(Of String, String)

        Dim PCs() As String = Split(EmbededResourceLoader.LoadEmbeddedText("ContaSNC_31_32_61.csv", System.Text.Encoding.Default), vbNewLine)
        For i = 0 To UBound(PCs) - 1
            If Trim(PCs(i)) <> "" Then
                Dim PC() As String = Split(PCs(i), ";")
                Dim ContaIGEFE3 As String = PC(0)
                Dim Desc As String = PC(1)
                Dim ContaP As String = PC(2)
                Dim Desc2 As String = PC(3)
                Dim T As String = PC(4)
                Dim FFRep As String = PC(5)

                ' When a key repeats, the first line read wins.
                If Dc.ContainsKey(ContaIGEFE3) = False Then
                    Dc.Add(ContaIGEFE3, ContaP)
                End If

            End If
        Next

        DcContasSNC_31_32 = Dc

        Return Dc
    End Function

    ''' <summary>
    ''' Reads the same file as GetMapeadorContasSNC_31_32 but maps column 0 to the description in
    ''' column 1, and keeps no cache, so each call reads the resource again.
    ''' </summary>
    Public Shared Function GetMapeadorContasSNC_31_Descricao() As Dictionary(Of String, String)

        Dim Dc As New Dictionary(Of String, String)

        Dim PCs() As String = Split(EmbededResourceLoader.LoadEmbeddedText("ContaSNC_31_32_61.csv", System.Text.Encoding.Default), vbNewLine)
        For i = 0 To UBound(PCs) - 1
            If Trim(PCs(i)) <> "" Then
                Dim PC() As String = Split(PCs(i), ";")
                Dim ContaIGEFE3 As String = PC(0)
                Dim Desc As String = PC(1)
                Dim ContaP As String = PC(2)
                Dim Desc2 As String = PC(3)
                Dim T As String = PC(4)
                Dim FFRep As String = PC(5)

                If Dc.ContainsKey(ContaIGEFE3) = False Then
                    Dc.Add(ContaIGEFE3, Desc)
                End If

            End If
        Next

        Return Dc

    End Function

    ''' <summary>
    ''' Maps column 0 to column 4. Dc.Add throws ArgumentException on a repeated code, because there
    ''' is no ContainsKey check here.
    ''' </summary>
    Public Shared Function GetDcContasImobilizado_42_48() As Dictionary(Of String, String)

        Dim Dc As New Dictionary(Of String, String)

        Dim PCs() As String = Split(EmbededResourceLoader.LoadEmbeddedText("ConversorPOCEImobilizado.csv", System.Text.Encoding.Default), vbNewLine)
        For i = 0 To UBound(PCs) - 1
            If Trim(PCs(i)) <> "" Then
                Dim PC() As String = Split(PCs(i), ";")
                Dim CodigoConta As String = PC(0)
                Dim ContaP42_48 As String = PC(4)

                Dc.Add(CodigoConta, ContaP42_48)

            End If
        Next

        Return Dc

    End Function

    ''' <summary>
    ''' This resource is decoded as UTF-8, not with the system default encoding used by the other
    ''' loaders. Codes are mapped to column 1, and a repeated code throws on Add.
    ''' </summary>
    Public Shared Function GetDcContasAnalitica() As Dictionary(Of String, String)

        Dim Dc As New Dictionary(Of String, String)

        Dim PCs() As String = Split(EmbededResourceLoader.LoadEmbeddedText("PLANOANALITICO_2016.csv", System.Text.Encoding.UTF8), vbNewLine)
        For i = 0 To UBound(PCs) - 1
            If Trim(PCs(i)) <> "" Then
                Dim PC() As String = Split(PCs(i), ";")
                Dim Codigo As String = PC(0)
                Dim Desc As String = PC(1)
                Dc.Add(Codigo, Desc)
            End If
        Next

        Return Dc

    End Function

    ''' <summary>
    ''' Esta função só deve ser usada nos anos até 2016 incluído
    ''' </summary>
    Private Shared Function GetDictContaPOCIGEFEOficial_Analitica() As Dictionary(Of String, String)

        ' Collects school codes from two sources: the distinct POCE codes, and the MISI codes of
        ' the school groups referenced by the analytic plan. It then maps each analytic account of
        ' the embedded correspondence file to its IGEFE account. Template rows containing "XXXXXX"
        ' are expanded once per school code. The first mapping added for a key wins.
        Dim DcIGEFEOficial As New Dictionary(Of String, String)

        'Vamos buscar as contas POCE da escola e da ANALITICA

        Dim ListaPOCEEscola As New List(Of String)

        Dim StrSql As String = ""

        StrSql = "SELECT DISTINCT " & D_POCEEscola.CodigoPOCEscolaColumn.QualifiedName & " "
        StrSql += "FROM " & Tables.D_POCEEscola & " "
        StrSql += "ORDER BY " & D_POCEEscola.CodigoPOCEscolaColumn.QualifiedName & " "

        Dim DtPOCE As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        If DtPOCE.Rows.Count > 0 Then
            ' The POCE codes come back ordered and distinct, and they form the starting list that
            ' the MISI codes are added to.
            ListaPOCEEscola = DtPOCE.Distinct(Of String)("CodigoPOCEscola").ToList
        End If

        StrSql = "SELECT DISTINCT " & D_PlanoAnalitico.FkEscolaAgrupamentoColumn.QualifiedName & " "
        StrSql += "FROM " & Tables.D_PlanoAnalitico & " "
        ' Only analytic-plan rows with a non-zero school group key are used to find the MISI
        ' codes.
        StrSql += "WHERE (" & D_PlanoAnalitico.FkEscolaAgrupamentoColumn.QualifiedName & " <> 0) "

        Dim DtPA As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        If DtPA.Rows.Count > 0 Then
            Dim LFkEscola As List(Of Integer) = DtPA.ColumnAsList("FkEscolaAgrupamento")

            ' This query runs on the Ident connection, not on the accounting connection, and
            ' matches the collected keys through the IN list.
            StrSql = "SELECT DISTINCT CodigoEscolaMISI "
            StrSql += "FROM D_EscolasAgrupamento "
            StrSql += "WHERE (PK_EscolaAgrupamento IN " & DAL.UtilService.BuildIN(LFkEscola, "") & ") "
            Dim DtPA2 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, StrSql, SQL.EmptyParam)

            For Each DRW As DataRow In DtPA2.Rows
                Dim CodigoCFFEscola As String = DataRows.Try(DRW, "CodigoEscolaMISI", "")
                ' A MISI code already in the list from POCE is not added again.
                If ListaPOCEEscola.Contains(CodigoCFFEscola) = False Then
                    ListaPOCEEscola.Add(CodigoCFFEscola)
                End If
            Next
        End If

        'Já temos as escolas e vamos ao dicionário

        Dim PCs() As String = Split(EmbededResourceLoader.LoadEmbeddedText("CorrespondenciaContas_Analitica_Galmelio_IGEFE.csv", System.Text.Encoding.Default), vbNewLine)
        For i = 0 To UBound(PCs) - 1
            If Trim(PCs(i)) <> "" Then

                Dim PC() As String = Split(PCs(i), ";")

                Dim IDConta_PGA_Analitica As String = PC(0)

                ' Lines with an empty analytic or IGEFE column are skipped, since there is nothing
                ' to map.
                If IDConta_PGA_Analitica Is Nothing OrElse Trim(IDConta_PGA_Analitica) = "" Then
                    Continue For
                End If

                Dim IDConta_IGEFE As String = PC(1)

                If IDConta_IGEFE Is Nothing OrElse Trim(IDConta_IGEFE) = "" Then
                    Continue For
                End If


                ' Both sides are upper-cased first, so "xxxxxx" also matches. For example,
                ' "6211XXXXXX" with school "123456" gives the key "6211123456", and the IGEFE code
                ' gets the same replacement. With no school codes, a template line adds nothing.
                Dim Contem As Boolean = IDConta_PGA_Analitica.ToUpper.Contains("XXXXXX")

                If Contem = True Then

                    For Each Escola As String In ListaPOCEEscola

                        Dim ContaIOFG_PIC_NovaPOC As String = Replace(IDConta_PGA_Analitica.ToUpper, "XXXXXX", Escola)

                        Dim ContaP = Replace(IDConta_IGEFE.ToUpper, "XXXXXX", Escola)

                        If DcIGEFEOficial.ContainsKey(ContaIOFG_PIC_NovaPOC) = False Then
                            DcIGEFEOficial.Add(ContaIOFG_PIC_NovaPOC, ContaP)
                        End If

                    Next
                Else
                    ' A line without a template is stored with its text as written, with no
                    ' upper-casing.
                    If DcIGEFEOficial.ContainsKey(IDConta_PGA_Analitica) = False Then
                        DcIGEFEOficial.Add(IDConta_PGA_Analitica, IDConta_IGEFE)
                    End If
                End If


            End If
        Next

        Return DcIGEFEOficial

    End Function

#End Region

End Class
