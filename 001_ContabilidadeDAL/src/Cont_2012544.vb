Imports MilaLia.Core

''' <summary>
''' Finishes the move to 06.05.01.OD.00 and the "C" expense codes. It covers guide grouping,
''' products and the FCRECCOL5 ledger lines.
''' </summary>
Class Cont_2012544
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' This text is the log argument of every DAL call. It is also concatenated inside single
    ''' quotes as the ModifiedBy value of the ledger UPDATE, so a quote in it would end the literal
    ''' early and break the statement. The UPDATE's REPLACE turns '#541017_000_06.05.01.99.77_017'
    ''' inside ContaPoc into '#541017_000_06.05.01.OD.00_017'. Its 541017 and revenue codes are the
    ''' same values given to the guide call, so changing one set without the other leaves ledger
    ''' lines and guides on different codes.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.544"


    ''' <summary>
    ''' The guide step here uses the same fund source and old/new revenue codes as Cont_2012542. The
    ''' list holds every old code to be moved into the new one; add more codes there rather than
    ''' repeating the call.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'ajusta as classificacoes das guias de reposição de saldos
        DAL.ActualizacoesFuncoes.CorrigeGuiasCompReceitaRubricasInvalidasAgrupa(2023,
                                                                         541017,
                                                                         "06.05.01.OD.00",
                                                                         New List(Of String) From {"06.05.01.99.77"},
                                                                         _LogVersao)

        'corrigir classificacoes nos produtos
        CorrigeClassificacoesNosProdutos()

        'ajusta as contas pocs para lançamentos sobre os quais ja foram emitidas guias
        If VerificaExisteTabela("M_lancamentopoc_2023") Then
            ' This only covers lines of type FCRECCOL5 and does not look at which guide they
            ' belong to. Cont_2012542 handled the lines linked to a guide by key. Once rewritten,
            ' a row no longer matches the LIKE, so a rerun changes nothing.
            Dim str As String = "UPDATE M_lancamentopoc_2023 " +
                                "SET ContaPoc=REPLACE(ContaPoc,'#541017_000_06.05.01.99.77_017','#541017_000_06.05.01.OD.00_017'), " +
                                "ModifiedOn = GETDATE(), " +
                                "ModifiedBy = '" + _LogVersao + "' " +
                                "WHERE CodigoTipoLancamento='FCRECCOL5' AND ContaPoc LIKE '%#541017_000_06.05.01.99.77_017%'"

            ' This runs only when the year table exists. Cont_2012542 queries the same table
            ' without that check.
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        End If


    End Sub

    ''' <summary>
    ''' These are the same twelve old/new pairs as the remap in Cont_2012543, applied to products.
    ''' Keep both lists equal, or products and entries will end up on different codes.
    ''' </summary>
    Private Sub CorrigeClassificacoesNosProdutos()

        'PARTE DE CORRIGIR AS CLASSIFICACOES NOS PRODUTOS

        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "01",
                                                                     "01",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "01",
                                                                     "01C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' The argument order is the same as in Cont_2012543, without the trailing Nothing.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "01",
                                                                     "04",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "01",
                                                                     "04C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' Maps 02.01.05.00.00 to 02.01.05C.C0.00 in products. ChildRun calls
        ' CorrigeClassificacoesNosProdutos after the guide regrouping and before the FCRECCOL5
        ' ledger UPDATE, so these calls run between those two steps.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "01",
                                                                     "05",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "01",
                                                                     "05C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' Maps 02.01.06.00.00 to 02.01.06C.C0.00. CorrigeClassificacoesNosProdutos takes no
        ' arguments: the year 2023 is written into every call, and the only instance value it
        ' reads is _LogVersao.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "01",
                                                                     "06",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "01",
                                                                     "06C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' Maps 02.01.07.00.00 to 02.01.07C.C0.00. Every call follows the same pattern: the first
        ' two parts are copied, the third gains "C", the fourth column goes from "00" to "C0" and
        ' the fifth stays "00".
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "01",
                                                                     "07",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "01",
                                                                     "07C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' Maps 02.01.11.00.00 to 02.01.11C.C0.00. No call in this update passes a code outside
        ' these twelve pairs, so products on any other code are left as they are.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "01",
                                                                     "11",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "01",
                                                                     "11C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' Maps 02.01.15.00.00 to 02.01.15C.C0.00. There is no exception handling. If one call
        ' throws, the rest of this method and the ledger UPDATE in ChildRun do not run.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "01",
                                                                     "15",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "01",
                                                                     "15C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' Maps 02.01.16.00.00 to 02.01.16C.C0.00. No SetEmUso call follows here; the only SetEmUso
        ' calls for these old codes are in Cont_2012543.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "01",
                                                                     "16",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "01",
                                                                     "16C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' Maps 02.01.18.00.00 to 02.01.18C.C0.00. Each pair is its own statement, so adding a code
        ' means adding a block here with the target third part ending in "C".
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "01",
                                                                     "18",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "01",
                                                                     "18C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' Maps 02.01.21.00.00 to 02.01.21C.C0.00. This closes the ten 02.01 pairs, in the same
        ' order as the remap in Cont_2012543.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "01",
                                                                     "21",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "01",
                                                                     "21C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' From here on the pairs are under group 02.02.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "02",
                                                                     "02",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "02",
                                                                     "02C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

        ' Maps 02.02.08.00.00 to 02.02.08C.C0.00, the last of the twelve. The first two parts stay
        ' "02", "02" on both sides, as in the matching call in Cont_2012543.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDeParaNosProdutos(2023,
                                                                     "02",
                                                                     "02",
                                                                     "08",
                                                                     "00",
                                                                     "00",
                                                                     "02",
                                                                     "02",
                                                                     "08C",
                                                                     "C0",
                                                                     "00",
                                                                     _LogVersao)

    End Sub

    ''' <summary>
    ''' Returns "2012.544", the number after Cont_2012543's, matching the number inside _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.544"
    End Function
    ''' <summary>
    ''' This follows the same pattern as Cont_2012543: a value fixed in code that is later than that
    ''' class's CreatedOn.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' New Date is built without a DateTimeKind, so the value is Unspecified and not tied
            ' to a time zone.
            Return New Date(2023, 2, 6, 21, 26, 0)
        End Get
    End Property
    ''' <summary>
    ''' IUpdateBD entry point. It passes pkEscola unchanged to MotherRun in the base class.
    ''' </summary>
    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Neither ChildRun nor CorrigeClassificacoesNosProdutos reads pkEscola. All the arguments
        ' they pass are fixed values in the code.
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
