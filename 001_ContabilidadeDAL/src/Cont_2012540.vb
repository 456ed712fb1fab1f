' Applies one numbered update to the Contabilidade database. A fixed sequence of
' DAL.ActualizacoesFuncoes calls reshapes economic classification records, each call passing 2023
' as the year and _LogVersao as the tag. A final raw UPDATE then rewrites a ContaPoc prefix in
' m_lancamentopoc_2022 when that table exists. Run, the IUpdateBD entry point, hands pkEscola to
' the base MotherRun, while ChildRun holds the steps and does not read pkEscola. Version and
' _LogVersao carry the same number.
Imports MilaLia.Core

''' <summary>
''' Every update class in this document has this shape: it inherits AtualizacaoHelper, through which
''' VerificaExisteTabela, CriaCampo and MotherRun are reached, implements IUpdateBD through Run and
''' CreatedOn, and overrides ChildRun and Version.
''' </summary>
Class Cont_2012540
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Tag passed into every DAL.ActualizacoesFuncoes call below and spliced into ModifiedBy by the
    ''' raw UPDATE, so the rows written there carry it; the number after "Atualizacao" is the one
    ''' Version returns.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.540"


    ''' <summary>
    ''' The steps run in a fixed order: 02.02.09F with F0 goes through
    ''' UpdateBlocoTabelaClassificacaoEconomica before DesativaClassificacaoOrcamDespesa acts on the
    ''' same code, two existing names are changed, and all twelve C-suffixed records are created
    ''' before DesativaClassifEconomica is called for their plain counterparts.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The fourth argument is the first three joined with dots, so "02", "02" and "09F" give
        ' "02.02.09F", and the first two-character value after it begins with the letter that ends
        ' the third part, "09F" with "F0". Both patterns hold in each
        ' CriaNovoRegistoTabelaClassificacaoEconomica call below, where "01C" pairs with "C0"
        ' after the description. The "A0" that follows here is the same value the rename of
        ' 02.01.08A passes.
        DAL.ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02",
                                                                         "02",
                                                                         "09F",
                                                                         "02.02.09F",
                                                                         "F0",
                                                                         "A0",
                                                                         2023,
                                                                         _LogVersao,
                                                                         "C")

        ' MudaNomeClassificacaoOrcamentoDespesa takes the year, the full code, two two-character
        ' values and the new text; the plain code 02.01.04 passes "00" twice, while 02.01.08A
        ' below passes "A0" first. 02.01.04 itself is deactivated at the end of this method.
        DAL.ActualizacoesFuncoes.MudaNomeClassificacaoOrcamentoDespesa(2023,
                                                                       "02.01.04",
                                                                       "00",
                                                                       "00",
                                                                       "Limpeza e higiene (Materiais)",
                                                                       _LogVersao)

        DAL.ActualizacoesFuncoes.MudaNomeClassificacaoOrcamentoDespesa(2023,
                                                                       "02.01.08A",
                                                                       "A0",
                                                                       "00",
                                                                       "Material de escritório - Papel",
                                                                       _LogVersao)

        ' Acts on 02.02.09F with the "F0" value given to UpdateBlocoTabelaClassificacaoEconomica
        ' at the start and "00" in place of the "A0" passed there. Unlike the deactivations at the
        ' end, which go through DesativaClassifEconomica with separate code parts, this call takes
        ' the joined code.
        DAL.ActualizacoesFuncoes.DesativaClassificacaoOrcamDespesa(2023,
                                                                   "02.02.09F",
                                                                   "F0",
                                                                   "00",
                                                                   _LogVersao)

        ' Argument layout for the twelve creations: the three code parts, the joined code, the
        ' description, "C0", "00", the year, the tag and a closing one-letter value. That last
        ' letter varies (G, D, A, B, E and C all appear) and is passed as written. Each created
        ' code is a plain code from the DesativaClassifEconomica list at the end with C appended,
        ' for example "01C" here and "01" there.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "01",
                                                                             "01C",
                                                                             "02.01.01C",
                                                                             "Matérias primas e subsidiárias",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "G")


        ' Receives the same description that MudaNomeClassificacaoOrcamentoDespesa gave 02.01.04
        ' above, so both records hold that text while the plain one is deactivated further down.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "01",
                                                                             "04C",
                                                                             "02.01.04C",
                                                                             "Limpeza e higiene (Materiais)",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "D")


        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "01",
                                                                             "05C",
                                                                             "02.01.05C",
                                                                             "Alimentaçao-Refeiçoes confeccionadas",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "G")


        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "01",
                                                                             "06C",
                                                                             "02.01.06C",
                                                                             "Alimentaçao-Géneros para confeccionar",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "G")


        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "01",
                                                                             "07C",
                                                                             "02.01.07C",
                                                                             "Vestuário e artigos pessoais",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "A")


        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "01",
                                                                             "11C",
                                                                             "02.01.11C",
                                                                             "Material de consumo clínico",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "G")


        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "01",
                                                                             "15C",
                                                                             "02.01.15C",
                                                                             "Prémios, condecoraçoes e ofertas",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "G")

        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "01",
                                                                             "16C",
                                                                             "02.01.16C",
                                                                             "Mercadorias para venda",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "G")


        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "01",
                                                                             "18C",
                                                                             "02.01.18C",
                                                                             "Livros e documentaçao técnica",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "B")


        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "01",
                                                                             "21C",
                                                                             "02.01.21C",
                                                                             "Outros bens",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "D")


        ' The last two creations switch the second code part to "02", giving 02.02.02C and
        ' 02.02.08C; their plain counterparts 02.02.02 and 02.02.08 close the deactivation list
        ' below.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "02",
                                                                             "02C",
                                                                             "02.02.02C",
                                                                             "Limpeza e higiene (Serv. Emp. Especializadas)",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "C")

        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02",
                                                                             "02",
                                                                             "08C",
                                                                             "02.02.08C",
                                                                             "Locaçao de outros bens",
                                                                             "C0",
                                                                             "00",
                                                                             2023,
                                                                             _LogVersao,
                                                                             "E")

        ' Twelve calls, one per plain code, in the same order as the creations: 01, 04, 05, 06,
        ' 07, 11, 15, 16, 18 and 21 under 02.01, then 02 and 08 under 02.02. Each passes "00"
        ' twice where the matching creation passed "C0" and "00". Update 2012.541 calls
        ' AtivaClassifEconomica with these same twelve argument lists.
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "01", "01", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "01", "04", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "01", "05", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "01", "06", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "01", "07", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "01", "11", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "01", "15", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "01", "16", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "01", "18", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "01", "21", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "02", "02", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.DesativaClassifEconomica("02", "02", "08", "00", "00", 2023, _LogVersao)


        ' The table name carries its year, so the rewrite is gated by VerificaExisteTabela: in a
        ' database without m_lancamentopoc_2022 the block is skipped and ChildRun ends after the
        ' classification calls.
        If VerificaExisteTabela("m_lancamentopoc_2022") Then

            ' LEFT(contapoc,5) = '6889#' selects values that begin with those five characters, and
            ' REPLACE turns, for example, '6889#A' into '68891#A'. Updated values begin with
            ' '68891', so a second run matches none of them and adds no extra 1. REPLACE acts on
            ' every occurrence in the value, not only the leading one the WHERE tests.
            Dim str As String = "UPDATE m_lancamentopoc_2022 " +
                                "SET ContaPoc=REPLACE(contapoc,'6889#','68891#'), " +
                                "ModifiedOn=GETDATE(), " +
                                "ModifiedBy='" + _LogVersao + "' " +
                                "WHERE LEFT(contapoc,5) = '6889#'"

            ' The statement text, the Contabilidade provider helper and SQL.EmptyParam go to
            ' SQL.X; the only value spliced into the text is _LogVersao, inside quotes for
            ' ModifiedBy.
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        End If


    End Sub

    ''' <summary>
    ''' Returns the number that follows "Atualizacao" in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.540"
    End Function
    ''' <summary>
    ''' Built from constants, so every read returns the same timestamp.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 1, 9, 10, 0)
        End Get
    End Property
    ''' <summary>
    ''' Run only forwards pkEscola, unchanged, to MyBase.MotherRun; the steps this class adds are in
    ''' ChildRun.
    ''' </summary>
    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
