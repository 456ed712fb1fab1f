' Makes sure a budget revenue list holds a fixed set of placeholder revenue lines for the given
' year before the list is used further. The one method changes the caller's list in place. For
' each negative revenue key the year calls for, it appends a new zero-valued line only when no
' line with that key is present. Lines already in the list, including their codes and
' descriptions, are kept. The year picks one of three key sets, and the funding source string ff
' further narrows the set from 2024 onward.
Imports System.Linq
Imports System.Web
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class SNCOrcamentoService
    ''' <summary>
    ''' Adds the missing lines to L and returns nothing; L must not be Nothing, since Exists is
    ''' called on it directly. The check looks only at _FKReceitaEstado, so calling twice with the
    ''' same arguments adds nothing the second time. Each added line gets a 0 first argument, seven
    ''' zero numeric arguments, four new empty List(Of DTOLancamentoContaPOC) instances of its own
    ''' (so filling one line's lists never touches another's) and three Nothing values. New lines go
    ''' to the end of L in the order written here.
    ''' </summary>
    Private Sub CheckRubricasEmFalta_OrcReceita_FF111(ByVal PKOrc As Integer, ByVal Ano As Integer, ByVal L As List(Of DTOOrcamentoReceitaLinha), ByVal ff As String)

        ' Cases are tried top to bottom. 2021 and 2022 match the first case, 2023 and later match
        ' the second, and every year up to 2020 falls to Case Else. The same negative key can
        ' carry a different code per branch: -1024 is 06.03.01.OD.00 from 2021 on, but 06.02.03
        ' MS09 up to 2020.
        Select Case Ano
            Case 2021, 2022
                ' The 2021/2022 set checks nine keys: -1007, -1009, -1020 to -1025 and -1005. For
                ' example, if L already holds -1007 and -1020, only the other seven are appended.
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1007) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1007, "06.03.01.DP.00", "Transferências correntes - Despesas com pessoal", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1009) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1009, "06.03.01.00.09", "Transferências correntes - Outras diversas", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1020) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1020, "06.03.01.M1.00", "Transf. correntes - Manuais escolares - 1º Ciclo", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1021) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1021, "06.03.01.M2.00", "Transf. correntes - Manuais escolares - 2º Ciclo", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1022) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1022, "06.03.01.M3.00", "Transf. correntes - Manuais escolares - 3º Ciclo", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1023) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1023, "06.03.01.MS.00", "Transf. correntes - Manuais escolares - Ens. Secundário", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1024) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1024, "06.03.01.OD.00", "Transferências Correntes - Administração Central - Estado", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                ' -1025 and -1005 share the same description but get different codes
                ' (10.03.01.00.00 and 10.03.01.00.09). Keep both lines when editing, because they
                ' are told apart by key, not by text.
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1025) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1025, "10.03.01.00.00", "Transferências Capital - Adm. Central", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                ' In this branch -1005 is the last line added, after the -1025 line.
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1005) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1005, "10.03.01.00.09", "Transferências Capital - Adm. Central", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))

            ' Covers 2023 and every later year. Inside it, the ff test below decides between a
            ' two-key set and a three-key set.
            Case Is >= 2023
                ' Both conditions must hold. An ff of "311095" or "311096" in 2023 still takes the
                ' Else path, because Ano >= 2024 is false. Contains does an exact, case-sensitive
                ' match, so an ff of Nothing, or one with spaces around it, also takes the Else
                ' path.
                If Ano >= 2024 AndAlso New String() {"311095", "311096"}.Contains(ff) Then
                    ' For these two funding sources only -1024 and -1025 are ensured, and no
                    ' personnel line (-1007) is added. Example: Ano 2024, ff "311096", L already
                    ' holding -1024 ends up with just a new -1025 line at its end.
                    If Not L.Exists(Function(x) x._FKReceitaEstado = -1024) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1024, "06.03.01.OD.00", "RPE/AE -Outras/Estado/Adm. Ctral", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                    If Not L.Exists(Function(x) x._FKReceitaEstado = -1025) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1025, "10.03.01.01.99", "RPE/AE - Adm. Pública-Adm. central-Estado", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                Else
                    ' The default set for 2023+ has three keys. It adds the personnel line -1007,
                    ' and then uses the same codes for -1024 and -1025 as the two-source path,
                    ' with different descriptions.
                    If Not L.Exists(Function(x) x._FKReceitaEstado = -1007) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1007, "06.03.01.DP.00", "Rec. próprias escolas/Agrup. escolas -Outras/Estado/Adm. Ctral - Pessoal", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                    ' If L already has a -1024 line that came from the 2024 two-source path, that
                    ' line is kept with its own description, because only the key is compared.
                    If Not L.Exists(Function(x) x._FKReceitaEstado = -1024) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1024, "06.03.01.OD.00", "próprias escolas/Agrup. escolas -Outras/Estado/Adm. Ctral;Outras/Estado/Adm. Ctral", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                    If Not L.Exists(Function(x) x._FKReceitaEstado = -1025) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1025, "10.03.01.01.99", "Rec. próprias escolas/Agrup. escolas - Adm. Pública-Adm. central-Estado", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                End If
            ' Reached for any year of 2020 or earlier, including zero or negative values. It
            ' checks twelve keys, plus five more for 2019 and 2020, giving seventeen in total.
            Case Else
                ' Codes in this branch use the older "06.02.03 X000" / "11.02.00 X000" layout,
                ' with a space before the suffix. A 9 in the last position goes with the "Anos
                ' Anteriores" descriptions.
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1001) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1001, "06.02.03 C000", "Receitas Correntes", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1002) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1002, "06.02.03 C009", "Receitas Correntes (Anos Anteriores)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1003) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1003, "06.02.03 D000", "Receitas Correntes (Parque Escolar)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1004) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1004, "11.02.00 C000", "Receitas Capital", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                ' -1005 here means capital revenue from earlier years (11.02.00 C009), unlike its
                ' 2021/2022 meaning. The key alone does not fix the code across years.
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1005) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1005, "11.02.00 C009", "Receitas Capital (Anos Anteriores)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1006) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1006, "11.02.00 D000", "Receitas Capital (Parque Escolar)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                ' -1007 gets the same code as -1001 (06.02.03 C000) and differs only by
                ' description and key. So a lookup by code alone would find two lines here.
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1007) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1007, "06.02.03 C000", "Receitas Correntes - Pessoal", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                ' The key numbers jump from -1007 to -1009, -1010 and then -1012. The list is
                ' explicit, so adding a key means adding its own line rather than extending a
                ' range.
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1009) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1009, "06.02.03 D009", "Receitas Correntes (Parque Escolar) (Anos Anteriores)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1010) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1010, "11.02.00 D009", "Receitas Capital (Parque Escolar) (Anos Anteriores)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1012) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1012, "06.02.03 M100", "Receitas Correntes - Manuais Escolares (1º Ciclo)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1013) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1013, "06.02.03 M200", "Receitas Correntes - Manuais Escolares (2º Ciclo)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                If Not L.Exists(Function(x) x._FKReceitaEstado = -1014) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1014, "06.02.03 M300", "Receitas Correntes - Manuais Escolares (3º Ciclo)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                ' Only 2019 and 2020 reach this block, because later years never enter Case Else.
                ' Example: Ano 2018 with an empty L gets twelve lines, and Ano 2020 with an empty
                ' L gets seventeen.
                If Ano >= 2019 Then
                    ' -1020 to -1024 mean school textbook lines here: secondary, then earlier-year
                    ' 1st, 2nd, 3rd cycle and secondary. The same keys mean different codes in the
                    ' 2021+ branches.
                    If Not L.Exists(Function(x) x._FKReceitaEstado = -1020) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1020, "06.02.03 MS00", "Receitas Correntes - Manuais Escolares (Secundário)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))

                    If Not L.Exists(Function(x) x._FKReceitaEstado = -1021) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1021, "06.02.03 M109", "Receitas Correntes - Manuais Escolares (1º Ciclo) Anos Anteriores", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                    If Not L.Exists(Function(x) x._FKReceitaEstado = -1022) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1022, "06.02.03 M209", "Receitas Correntes - Manuais Escolares (2º Ciclo) Anos Anteriores", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                    If Not L.Exists(Function(x) x._FKReceitaEstado = -1023) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1023, "06.02.03 M309", "Receitas Correntes - Manuais Escolares (3º Ciclo) Anos Anteriores", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                    ' This is the last key checked for years up to 2020. It reuses -1024, which
                    ' the 2021+ branches give to 06.03.01.OD.00, so code that reads -1024 must
                    ' also take the year into account.
                    If Not L.Exists(Function(x) x._FKReceitaEstado = -1024) Then L.Add(New DTOOrcamentoReceitaLinha(0, -1024, "06.02.03 MS09", "Receitas Correntes - Manuais Escolares (Secundário) Anos Anteriores", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
                End If

        End Select

    End Sub

End Class
End Namespace
