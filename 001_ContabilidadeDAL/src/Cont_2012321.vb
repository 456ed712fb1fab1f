' Adds 2018 accounts to the chart of accounts in the Contabilidade database, in two stages.
' CriaNovasContas_AOPR runs first. It reads the embedded RubricasNovas_AOPR.csv and turns each
' non-blank row into its own code plus 22 variants, where the first three characters are swapped
' for each prefix in OutrosVinculos. It drops any code already in D_ContasPOC for 2018 and passes
' the rest to UtilsSNCService as one batch. ChildRun then registers 24 single accounts, one call
' each. Run hands pkEscola to the inherited MotherRun, and Version, CreatedOn and _LogVersao all
' carry the number 2012.321.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports SubSonic

''' <summary>
''' One database update step: it inherits the MotherRun/ChildRun pair from AtualizacaoHelper and
''' exposes Run and CreatedOn for IUpdateBD; its only own state is the _LogVersao tag.
''' </summary>
Class Cont_2012321
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Passed as the last argument to every UtilsSNCService call in this class, both the
    ''' single-account calls and the batch call, so the service receives the update name with each
    ''' account it is given.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.321"


    ''' <summary>
    ''' Overrides the base class hook; pkEscola is not read here. After the CSV batch it makes 24
    ''' calls of the same shape: a code, a description, 1 and 2018, then four strings whose first
    ''' one or two hold classification codes, then the code with its last digit dropped, then 0.0,
    ''' three empty strings, 0 and _LogVersao. The first eight calls cover funding FF111, and the
    ''' next sixteen repeat those same eight accounts for FF123 and FF243. The last digit of each
    ''' code follows the funding source: 1 for FF111, 2 for FF123, 3 for FF243.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The CSV batch runs before the single calls. As a worked case, '6321111311' (FF111) and
        ' '6321111313' (FF243) both pass '632111131' as the fifth string. The SF pair '63212311'
        ' and '63212312' both pass '6321231'. So the funding variants of one account share that
        ' value and differ only in their final digit and description.
        CriaNovasContas_AOPR()


        'Não Docentes CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF111
        '632 1111 31 14 SUB 01.01.03B0A1
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321111311", "Regime CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF111", 1, 2018,
                                                                     "01.01.03B0A0",
                                                                     "01.01.03B0A9",
                                                                     "",
                                                                     "",
                                                                     "632111131",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'Não Docentes CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF111
        '632 1112 31 14 SUB 01.01.03B0B9
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321112311", "Regime CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF111", 1, 2018,
                                                                     "01.01.03B0B0",
                                                                     "01.01.03B0B9",
                                                                     "",
                                                                     "",
                                                                     "632111231",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'Docentes - CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF111
        '632 1111 32 14 SUB 01.01.04B0A1
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321111321", "Regime CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF111", 1, 2018,
                                                                     "01.01.04B0A0",
                                                                     "01.01.04B0A9",
                                                                     "",
                                                                     "",
                                                                     "632111132",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'Não Docentes CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF111
        '632 1112 32 14 SUB 01.01.04B0B9
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321112321", "Regime CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF111", 1, 2018,
                                                                     "01.01.04B0B0",
                                                                     "01.01.04B0B9",
                                                                     "",
                                                                     "",
                                                                     "632111232",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        ' SF - Alterações obrigatórias Posição remuneratória Docente
        '632 12 31 11 SFCA
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63212311", "SF - Alter. Obrig. Pos. Remun. - Pessoal Docente - FF111", 1, 2018,
                                                                     "01.01.14SFCA",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321231",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'SF - Alterações obrigatórias Posição remuneratória Não Docente
        '632 12 31 11 SFCB
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63212321", "SF - Alter. Obrig. Pos. Remun. - Pessoal Não Docente - FF111", 1, 2018,
                                                                     "01.01.14SFCB",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321232",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'SN - Alterações obrigatórias Posição remuneratória Docente
        '632 13 31 14 SNCA
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63213311", "SN - Alter. Obrig. Pos. Remun. - Pessoal Docente - FF111", 1, 2018,
                                                                     "01.01.14SNCA",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321331",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'SN - Alterações obrigatórias Posição remuneratória Não Docente
        '632 13 31 14 SNCB
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63213321", "SN - Alter. Obrig. Pos. Remun. - Pessoal Não Docente - FF111", 1, 2018,
                                                                     "01.01.14SNCB",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321332",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        '-------------------------------------------------------------------------------------
        '' AOPR Remunerações situação acesso - remanescente com FF111
        '-------------------------------------------------------------------------------------

        'Não docente Vencimentos
        '-------------------------------------------------------------------------------------

        'Não Docentes CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF123
        '632 1111 31 14 SUB 01.01.03B0A1
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321111312", "Regime CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF123", 1, 2018,
                                                                     "01.01.03B0A0",
                                                                     "01.01.03B0A9",
                                                                     "",
                                                                     "",
                                                                     "632111131",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'Não docente CV - DL 119-B/2014
        '-------------------------------------------------------------------------------------

        'Não Docentes CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF243
        '632 1111 31 14 SUB 01.01.03B0A1
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321111313", "Regime CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF243", 1, 2018,
                                                                     "01.01.03B0A0",
                                                                     "01.01.03B0A9",
                                                                     "",
                                                                     "",
                                                                     "632111131",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'Não Docentes CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF123
        '632 1112 31 14 SUB 01.01.03B0B9
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321112312", "Regime CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF123", 1, 2018,
                                                                     "01.01.03B0B0",
                                                                     "01.01.03B0B9",
                                                                     "",
                                                                     "",
                                                                     "632111231",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'Não Docentes CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF243
        '632 1112 31 14 SUB 01.01.03B0B9
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321112313", "Regime CTFP/RPSC-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF243", 1, 2018,
                                                                     "01.01.03B0B0",
                                                                     "01.01.03B0B9",
                                                                     "",
                                                                     "",
                                                                     "632111231",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'Docentes - CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF123
        '632 1111 32 14 SUB 01.01.04B0A1
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321111322", "Regime CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF123", 1, 2018,
                                                                     "01.01.04B0A0",
                                                                     "01.01.04B0A9",
                                                                     "",
                                                                     "",
                                                                     "632111132",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'Docentes - CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF243
        '632 1111 32 14 SUB 01.01.04B0A1
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321111323", "Regime CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Docente - FF243", 1, 2018,
                                                                     "01.01.04B0A0",
                                                                     "01.01.04B0A9",
                                                                     "",
                                                                     "",
                                                                     "632111132",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)


        'Não Docentes CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF123
        '632 1112 32 14 SUB 01.01.04B0B9
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321112322", "Regime CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF123", 1, 2018,
                                                                     "01.01.04B0B0",
                                                                     "01.01.04B0B9",
                                                                     "",
                                                                     "",
                                                                     "632111232",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'Não Docentes CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF243
        '632 1112 32 14 SUB 01.01.04B0B9
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("6321112323", "Regime CTFP/RGSS-Alterações Obrigatórias de Posicionamento Remuneratório - Pessoal Não Docente - FF243", 1, 2018,
                                                                     "01.01.04B0B0",
                                                                     "01.01.04B0B9",
                                                                     "",
                                                                     "",
                                                                     "632111232",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        ' SF - Alterações obrigatórias Posição remuneratória Docente
        '632 12 31 11 SFCA
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63212312", "SF - Alter. Obrig. Pos. Remun. - Pessoal Docente - FF123", 1, 2018,
                                                                     "01.01.14SFCA",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321231",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        ' SF - Alterações obrigatórias Posição remuneratória Docente
        '632 12 31 11 SFCA
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63212313", "SF - Alter. Obrig. Pos. Remun. - Pessoal Docente - FF243", 1, 2018,
                                                                     "01.01.14SFCA",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321231",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'SF - Alterações obrigatórias Posição remuneratória Não Docente
        '632 12 31 11 SFCB
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63212322", "SF - Alter. Obrig. Pos. Remun. - Pessoal Não Docente - FF123", 1, 2018,
                                                                     "01.01.14SFCB",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321232",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'SF - Alterações obrigatórias Posição remuneratória Não Docente
        '632 12 31 11 SFCB
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63212323", "SF - Alter. Obrig. Pos. Remun. - Pessoal Não Docente - FF243", 1, 2018,
                                                                     "01.01.14SFCB",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321232",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)
        'SN - Alterações obrigatórias Posição remuneratória Docente
        '632 13 31 14 SNCA
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63213312", "SN - Alter. Obrig. Pos. Remun. - Pessoal Docente - FF123", 1, 2018,
                                                                     "01.01.14SNCA",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321331",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'SN - Alterações obrigatórias Posição remuneratória Docente
        '632 13 31 14 SNCA
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63213313", "SN - Alter. Obrig. Pos. Remun. - Pessoal Docente - FF243", 1, 2018,
                                                                     "01.01.14SNCA",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321331",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'SN - Alterações obrigatórias Posição remuneratória Não Docente
        '632 13 31 14 SNCB
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63213322", "SN - Alter. Obrig. Pos. Remun. - Pessoal Não Docente - FF123", 1, 2018,
                                                                     "01.01.14SNCB",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321332",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

        'SN - Alterações obrigatórias Posição remuneratória Não Docente
        '632 13 31 14 SNCB
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63213323", "SN - Alter. Obrig. Pos. Remun. - Pessoal Não Docente - FF243", 1, 2018,
                                                                     "01.01.14SNCB",
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     "6321332",
                                                                     0.0,
                                                                     "",
                                                                     "",
                                                                     "",
                                                                     0,
                                                                     _LogVersao)

    End Sub


    ''' <summary>
    ''' Builds the batch of missing accounts from the embedded CSV. For each non-blank row it checks
    ''' the row's own code and its 22 prefix variants against one snapshot of the 2018 codes. Each
    ''' code not found goes into ListaContas with the row's description and its four pass-through
    ''' fields. The list is sent in a single service call, and only when it is not empty.
    ''' </summary>
    Private Sub CriaNovasContas_AOPR()

        '022
        '02311	Pessoal nos quadros PDT
        '02312	Outros vínculos PDT
        '02321	Pessoal nos quadros PND
        '02322	Outros vínculos PND
        '02331	Regime CTFP/RPSC
        '02332	Regime CTFP/RGSS

        '02341	Pessoal nos quadros PDT
        '02342	Outros vínculos PDT

        '024

        '0251	C.T.F.P./R.P.S.C.
        '0252	C.T.F.P./R.G.S.S.
        '0261	C.T.F.P./R.P.S.C
        '0262	C.T.F.P./R.G.S.S
        '0263	Segurança Social do Estado

        '0271	C.T.F.P./R.P.S.C
        '0272	C.T.F.P./R.G.S.S
        '0273	Segurança Social do Estado

        '0291 Aposentação
        '0292 Segurança Social

        '0281 Aposentação
        '0282 Segurança Social


        Dim OutrosVinculos As List(Of String) = {"022", "02311", "02312", "02321", "02322", "02331", "02332", "02341", "02342", "024", "0251", "0252", "0261", "0262", "0263", "0271", "0272", "0273", "0291", "0292", "0281", "0282"}.ToList()
        ' Only codes with AnoCivil 2018 count as existing, so an account that exists only for
        ' another year is still added. The year is fixed in this text and again in the 2018 passed
        ' at the batch call.
        Dim strSql As String = "SELECT CodigoConta FROM D_ContasPOC WHERE (AnoCivil = 2018)"
        ' Loaded once before the loop and never refreshed. Codes added to ListaContas during the
        ' loop are not in this table, so a row repeated in the CSV, or a code produced twice, goes
        ' into the batch more than once. The query has no parameters, hence SQL.EmptyParam.
        Dim ContasPOC As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        ' The CSV is an embedded resource read with Encoding.Default, the system's ANSI code page,
        ' and split on CR+LF only. A file saved with bare LF line endings comes back as a single
        ' element, and the loop below then runs no iterations.
        Dim ListaLinhas() As String = Split(EmbededResourceLoader.LoadEmbeddedText("RubricasNovas_AOPR.csv", System.Text.Encoding.Default), vbCrLf)

        ' Collects a DTO for every code not yet in the 2018 snapshot, across all rows and
        ' variants, for the single batch call at the end.
        Dim ListaContas As New List(Of DALDTOs.DTOContas)

        ' The loop stops one short of the last element Split returns. When the text ends with
        ' CR+LF, that element is the empty remainder after it. Example: "a" & vbCrLf & "b" &
        ' vbCrLf splits into "a", "b" and "", and the loop reads indexes 0 and 1.
        For I As Integer = 0 To UBound(ListaLinhas) - 1
            ' Blank or whitespace-only lines are skipped; the fields of the other lines are used
            ' exactly as split, with no trimming, so surrounding spaces stay in codes and
            ' descriptions.
            If Trim(ListaLinhas(I)) <> "" Then
                ' Fields are positional and separated by semicolons. Each non-blank line needs at
                ' least six of them, or the reads up to index 5 throw IndexOutOfRangeException. A
                ' field that itself contains ';' shifts every field after it.
                Dim ElementosLinha() As String = Split(ListaLinhas(I), ";")

                ' The row's own code. Besides being checked itself, its first three characters are
                ' the part that the Replace below swaps out for each prefix.
                Dim CodigoConta As String = ElementosLinha(0)
                ' The same description is given to the row's code and to all 22 variants alike.
                Dim DescricaoContaPAI As String = ElementosLinha(1)
                ' This field and the next three pass through unchanged, in this order, right after
                ' the two Boolean arguments of the DTO constructor.
                Dim Pos4Desc As String = ElementosLinha(2)
                Dim Pos4ClassifEconomica As String = ElementosLinha(3)
                Dim Pos4Natureza As String = ElementosLinha(4)
                Dim Pos4Sector As String = ElementosLinha(5)

                ' DataTable.Select with this filter expression does an exact string match against
                ' the snapshot; an empty array means the code is not yet in the 2018 data.
                Dim ExisteConta As DataRow() = ContasPOC.Select("CodigoConta = '" & CodigoConta & "'")

                ' The row's own code is added only if missing. The variants below are checked on
                ' their own, so they can be added even when this code already exists.
                If ExisteConta.Length = 0 Then
                    ' Uses id 0 and the row's data, with the same fixed trailing values (0.0, "D",
                    ' empty strings, False) as the variant DTOs below.
                    ListaContas.Add(New DALDTOs.DTOContas(0, CodigoConta, DescricaoContaPAI, True, False, Pos4Desc, Pos4ClassifEconomica, Pos4Natureza, Pos4Sector, 0.0, "D", "", "", False, "", False))
                End If


                'create new account for each element of OutrosVinculos
                For Each Vinculo As String In OutrosVinculos
                    ' Replace acts on each occurrence of the first three characters, not only the
                    ' leading one. Example: code '0211019' with prefix '02311' gives '023111019',
                    ' two characters longer; with '024' it gives '0241019', the same length.
                    Dim CodigoContaNova As String = Replace(CodigoConta, Left(CodigoConta, 3), Vinculo)
                    ' Checked against the same snapshot as the row's code. When the code already
                    ' starts with a listed prefix such as '022', that variant is the code itself,
                    ' so a missing code of that kind enters the batch both above and here.
                    ExisteConta = ContasPOC.Select("CodigoConta = '" & CodigoContaNova & "'")
                    ' Variants already present for 2018 are left as they are; nothing in this
                    ' method changes existing accounts.
                    If ExisteConta.Length = 0 Then
                        ' Same DTO shape as for the row's code, differing only in the code; the
                        ' description and the four pass-through fields come from the row.
                        ListaContas.Add(New DALDTOs.DTOContas(0, CodigoContaNova, DescricaoContaPAI, True, False, Pos4Desc, Pos4ClassifEconomica, Pos4Natureza, Pos4Sector, 0.0, "D", "", "", False, "", False))
                    End If
                Next
            End If
        Next

        ' An empty list, as when every code already exists for 2018, skips the service call
        ' entirely.
        If ListaContas.Count > 0 Then
            Dim UtilsSNC As New UtilsSNCService

            ' The shared batch overload, with the same 1 and 2018 as the single-account calls in
            ' ChildRun, plus the whole list and the update tag.
            UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes(1, 2018, ListaContas, _LogVersao)

        End If

    End Sub

    ''' <summary>
    ''' The update number as text; it matches the number inside _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.321"
    End Function

    ''' <summary>
    ''' A fixed timestamp that belongs to this update, not the time the update runs.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 3, 14, 15, 35, 0)
        End Get
    End Property

    ''' <summary>
    ''' The IUpdateBD entry point. It passes pkEscola on to the inherited MotherRun, which this
    ''' class does not override.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
