Imports MilaLia.Core

''' <summary>
''' Moves existing entries from each old expense code to its "C" replacement. It then marks the old
''' codes as not in use and adds two revenue rubrics for column 6.
''' </summary>
Class Cont_2012543
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Every DAL call in ChildRun receives this text as its log argument. The number inside it
    ''' matches the value Version returns. If the update is renumbered, change both this text and
    ''' Version, or the logged label will disagree with the reported version. The field is never
    ''' reassigned, so all calls in one run share the same label.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.543"


    ''' <summary>
    ''' The argument layout is year, old code parts (3 parts, then 2 columns), new code parts (3
    ''' parts, then 2 columns), log text, and Nothing. Every pair maps "00"/"00" to "C0"/"00" and
    ''' adds "C" to the third part. The targets must be the codes created in Cont_2012540.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'CORRETAR AS CLASSIFICACOES ECONOMICAS QUE MUDARAM DE CODIGO

        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' Each call handles one old/new pair. The order among the twelve calls does not matter,
        ' but all of them must run before the SetEmUso calls below.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' Third pair: 02.01.05.00.00 moves to 02.01.05C.C0.00. The year 2023 is written into the
        ' first argument of every call here. None of these calls reads pkEscola or any other
        ' input, so each run targets the same year whichever school is passed in.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' Fourth pair: 02.01.06.00.00 to 02.01.06C.C0.00. The first two parts ("02", "01") are
        ' repeated unchanged on the target side. A new pair under this group therefore only needs
        ' a new third part on both sides, with "C" appended on the target.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' 02.01.07.00.00 to 02.01.07C.C0.00. In all twelve calls the last column is "00" on both
        ' sides, and only the fourth column moves from "00" to "C0". A pair that also changed the
        ' fifth column would need that value in the eleventh argument, which is the last code part
        ' of the target.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' 02.01.11.00.00 to 02.01.11C.C0.00. The third parts in this list are not consecutive.
        ' Codes under 02.01 that appear in none of these calls, such as 02.01.02 or 02.01.03, are
        ' not touched by this update and keep their in-use flag.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' 02.01.15.00.00 to 02.01.15C.C0.00. Besides the year, the only non-code arguments are the
        ' log text and Nothing, and they are the same in every call. Each call therefore differs
        ' from its neighbours only in the third part on both sides, here 15 and 15C.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' 02.01.16.00.00 to 02.01.16C.C0.00. ChildRun has no exception handling. If this call
        ' throws, none of the statements after it run: the later remaps, the SetEmUso calls and
        ' the rubric creation.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' 02.01.18.00.00 to 02.01.18C.C0.00. The code parts are passed as plain strings and
        ' nothing here compares the old and new sides. A slip such as "18c" or a missing "C" on
        ' the target reaches the DAL method as written.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' 02.01.21.00.00 to 02.01.21C.C0.00. This is the last of the ten pairs under 02.01 (01,
        ' 04, 05, 06, 07, 11, 15, 16, 18, 21). The remaining two pairs follow under 02.02.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' The two 02.02 pairs keep group "02" on both sides. Only the third part and the columns
        ' change.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)

        ' 02.02.08.00.00 to 02.02.08C.C0.00, the twelfth and last remap. It runs before the
        ' SetEmUso call for 02.02.08 further down, as the ordering rule above requires.
        DAL.ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDePara(2023,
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
                                                                     _LogVersao,
                                                                     Nothing)


        ' This comes after the remap so that each old code is flagged not in use only once its
        ' entries point at the new one. The list must hold the same twelve codes as the remap
        ' calls above.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "01", "01", "00", "00", 2023, _LogVersao, False)
        ' SetEmUsoClassifEconomica takes the year after the five code parts, while
        ' CorrigeClassificacoesEconomicasDePara takes it first. A line copied from the remap block
        ' must be reordered. Here the parts are 02.01.04.00.00, the old side of the second remap.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "01", "04", "00", "00", 2023, _LogVersao, False)
        ' Old code 02.01.05.00.00. The final False is the in-use value written for that code. This
        ' file sets no flag on the new "C" codes, so their in-use state is whatever it already
        ' was.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "01", "05", "00", "00", 2023, _LogVersao, False)
        ' Old code 02.01.06.00.00, which pairs with the fourth remap call above.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "01", "06", "00", "00", 2023, _LogVersao, False)
        ' Old code 02.01.07.00.00. These calls name the code by the source side of each pair
        ' ("07"), not the target ("07C"). Passing the target would flag the new code instead.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "01", "07", "00", "00", 2023, _LogVersao, False)
        ' Old code 02.01.11.00.00. A second run writes the same False value to the same codes, so
        ' repeating the update leaves these flags as they are.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "01", "11", "00", "00", 2023, _LogVersao, False)
        ' Old code 02.01.15.00.00. The year and log text are the same as in the remap calls.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "01", "15", "00", "00", 2023, _LogVersao, False)
        ' Old code 02.01.16.00.00.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "01", "16", "00", "00", 2023, _LogVersao, False)
        ' Old code 02.01.18.00.00.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "01", "18", "00", "00", 2023, _LogVersao, False)
        ' Old code 02.01.21.00.00, the last of the ten 02.01 codes.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "01", "21", "00", "00", 2023, _LogVersao, False)
        ' Old code 02.02.02.00.00. The two 02.02 codes close the list in the same order as the
        ' remap calls.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "02", "02", "00", "00", 2023, _LogVersao, False)
        ' Old code 02.02.08.00.00. After this line all twelve old codes have been passed with
        ' False, and only then is the revenue rubric created.
        DAL.ActualizacoesFuncoes.SetEmUsoClassifEconomica("02", "02", "08", "00", "00", 2023, _LogVersao, False)

        'CRIA A RUBRICA ORCAMENTAL DE RECEITA PARA AS GUIAS DE REPOSICOES DAS MULTAS DAS AULAS DE MANUAIS MEGA
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311017",
                                                              6,
                                                              "04.02.99.99.99",
                                                              "Receitas de Impostos - Outras - Multas e penalidade diversas",
                                                              "Penalidade Manuais MEGA",
                                                              2023,
                                                              _LogVersao)

        'para ficar com estas rubricas visiveis o c6 tem que ter o codigo interno=1
        Dim str As String = "UPDATE D_RubricasOrcamentais SET CodigoInternoCol6 = 1, Ativo = 1 " +
                     "WHERE (AnoEconomico = 2023) AND (Coluna = 6) AND (Descricao = 'Penalidade Manuais MEGA') "
        ' The row is found by Coluna = 6 and the exact description given as the fifth argument of
        ' the create call. Renaming that text there breaks the match. Any other column-6 row for
        ' 2023 with the same description gets updated too.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Returns the same number carried by _LogVersao and the class name. Cont_2012544 returns the
    ''' next number.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.543"
    End Function
    ''' <summary>
    ''' The value is fixed in code and does not depend on when the update runs or on pkEscola.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' A new Date is built on each read, so every read returns an equal value with an
            ' unspecified DateTimeKind.
            Return New Date(2023, 2, 3, 17, 6, 0)
        End Get
    End Property
    ''' <summary>
    ''' Declared Overloads, not Overrides. This is the IUpdateBD entry point, and it hands pkEscola
    ''' unchanged to MotherRun in the base class.
    ''' </summary>
    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' pkEscola is passed on from here, yet ChildRun in this class never reads it. Every
        ' statement there uses fixed codes and the year 2023.
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
