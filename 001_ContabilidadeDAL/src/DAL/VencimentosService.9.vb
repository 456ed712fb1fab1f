' Maps a rubric's internal code to the code of its retroactive counterpart. The "ND" or "D" prefix
' is stripped, 10 is added to the number, the prefix is put back according to a teaching flag, and
' a fixed table of exceptions then overrides the result. GetPKRubricaRetroativoPelaRubrica applies
' this to one rubric and resolves the derived code through GetPKRubricaPessoal.
' GetRubricaAno_RubricaRetroativo applies it to every row of TabelaRubrica and returns a
' dictionary from each non-retroactive rubric's economic classification to its counterpart's
' classification. Both methods carry the same exception table, so changing one without the other
' makes their results disagree.
Imports InovarDal.Enumeradores
Imports InovarDal.Enumeradores.Vencimentos
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL.Enumeradores.Composicoes
Imports ContabilidadeDAL.DAL.Enumeradores
Imports InovarDal.DALPESSOAL
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports MilaLia.Core.Extensions

Namespace DAL

    Partial Public Class VencimentosService

        ''' <summary>
        ''' Returns 0 when PKRubrica does not load an existing record (IsNew). The prefix of the
        ''' result follows the Docente argument, not the loaded rubric.
        ''' </summary>
        Public Function GetPKRubricaRetroativoPelaRubrica(Docente As Boolean, PKRubrica As Integer) As Integer

            Dim TabelaRubrica_Aux As New TabelaRubrica(PKRubrica)
            If TabelaRubrica_Aux.IsNew Then Return 0


            'D ou ND
            Dim NomeSemND_D As String = Replace(Replace(TabelaRubrica_Aux.CodigoInterno, "ND", ""), "D", "")
            Dim NomeInterno_Ou_D_ND As String = ""

            ' NomeSemND_D has every "ND" removed before every "D", so "ND30" becomes "30".
            ' Reversing the order would leave "N30". Because & binds looser than +, CInt(...) + 10
            ' is added first: "D120" with Docente True gives "D" & 130 = "D130". CInt throws if
            ' what remains after stripping is not numeric.
            If Docente Then
                NomeInterno_Ou_D_ND = "D" & CInt(NomeSemND_D) + 10
            Else

                NomeInterno_Ou_D_ND = "ND" & CInt(NomeSemND_D) + 10
            End If


            ' The listed codes replace the +10 result, e.g. "D730" yields "D840" rather than
            ' "D740". These overrides ignore the Docente argument: "ND30" yields "ND580" even when
            ' Docente is True.
            Select Case TabelaRubrica_Aux.CodigoInterno

                Case "D730" : NomeInterno_Ou_D_ND = "D840"
                Case "ND800" : NomeInterno_Ou_D_ND = "ND1000"
                Case "D850" : NomeInterno_Ou_D_ND = "D860"
                Case "D870" : NomeInterno_Ou_D_ND = "D880"
                Case "D890" : NomeInterno_Ou_D_ND = "D910"
                Case "D900" : NomeInterno_Ou_D_ND = "D920"
                Case "ND1010" : NomeInterno_Ou_D_ND = "ND1030"
                Case "ND1020" : NomeInterno_Ou_D_ND = "ND1040"
                Case "ND30" : NomeInterno_Ou_D_ND = "ND580"
                Case "ND40" : NomeInterno_Ou_D_ND = "ND590"
                Case "ND70" : NomeInterno_Ou_D_ND = "ND600"
                Case "ND80" : NomeInterno_Ou_D_ND = "ND610"
                Case "D930" : NomeInterno_Ou_D_ND = "D630"
                Case "ND1050" : NomeInterno_Ou_D_ND = "ND730"
                Case "D950" : NomeInterno_Ou_D_ND = "D180"
                Case "ND1070" : NomeInterno_Ou_D_ND = "ND220"
                Case "D940" : NomeInterno_Ou_D_ND = "D920"
                Case "D960" : NomeInterno_Ou_D_ND = "D910"
                Case "ND1060" : NomeInterno_Ou_D_ND = "ND1040"
                Case "ND1080" : NomeInterno_Ou_D_ND = "ND1030"

                Case "D1123" : NomeInterno_Ou_D_ND = "D1124"
                Case "D1121" : NomeInterno_Ou_D_ND = "D1122"
                Case "D1125" : NomeInterno_Ou_D_ND = "D1126"
                Case "D1127" : NomeInterno_Ou_D_ND = "D1128"
                Case "D1133" : NomeInterno_Ou_D_ND = "D1134"

                Case "ND1221" : NomeInterno_Ou_D_ND = "ND1222"
                Case "ND1223" : NomeInterno_Ou_D_ND = "ND1224"
                Case "ND1225" : NomeInterno_Ou_D_ND = "ND1226"
                Case "ND1227" : NomeInterno_Ou_D_ND = "ND1228"

                Case "D1129" : NomeInterno_Ou_D_ND = "D1130"
                Case "D1131" : NomeInterno_Ou_D_ND = "D1132"
                Case "D1135" : NomeInterno_Ou_D_ND = "D1136"
                Case "D1137" : NomeInterno_Ou_D_ND = "D1138"
                Case "D1139" : NomeInterno_Ou_D_ND = "D1140"
                Case "D1141" : NomeInterno_Ou_D_ND = "D1142"
                Case "D1143" : NomeInterno_Ou_D_ND = "D1144"
                Case "D1145" : NomeInterno_Ou_D_ND = "D1146"
            End Select

            Return GetPKRubricaPessoal(NomeInterno_Ou_D_ND)

        End Function
        ''' <summary>
        ''' Keys and values are classifications with all spaces removed. When the table has no rows,
        ''' the result is an empty dictionary.
        ''' </summary>
        Public Function GetRubricaAno_RubricaRetroativo() As Dictionary(Of String, String)

            'List<string,string>      string:RubricaDoAno  string:RubricaRetroativoCorrespondente
            Dim RubricaAno_RubricaRetroativo As New Dictionary(Of String, String)
            ' One query reads the four needed columns for all rubrics; both passes below walk this
            ' same DataTable.
            Dim TabelaRubrica_DT As DataTable = InovarDal.DALPESSOAL.DB.Select(TabelaRubrica.Columns.ClassificacaoEconomica, TabelaRubrica.Columns.Retroactivo, TabelaRubrica.Columns.CodigoInterno, TabelaRubrica.Columns.Docente).From(TabelaRubrica.Schema).ExecuteDataSet.Tables(0)

            Dim RubricaAno_RubricaRetroativo_Temp As New Dictionary(Of String, String)
            If TabelaRubrica_DT.Rows.Count = 0 Then Return RubricaAno_RubricaRetroativo

            ' The first pass indexes retroactive rubrics by internal code so the second pass can
            ' look up a derived code. On duplicate codes, the first row read keeps its
            ' classification.
            For Each row As DataRow In TabelaRubrica_DT.Rows

                Dim KEY_CodigoAno As String = row.Try(TabelaRubrica.Columns.CodigoInterno, "")
                Dim VALUE_ClasEco As String = row.Try(TabelaRubrica.Columns.ClassificacaoEconomica, "").Replace(" ", "")
                Dim Retroac As Boolean = row.Try(TabelaRubrica.Columns.Retroactivo, False)

                If Not Retroac Then Continue For
                If Not RubricaAno_RubricaRetroativo_Temp.ContainsKey(KEY_CodigoAno) Then RubricaAno_RubricaRetroativo_Temp.Add(KEY_CodigoAno, VALUE_ClasEco)
            Next
            ' The second pass derives, for each non-retroactive rubric, the same counterpart code
            ' as GetPKRubricaRetroativoPelaRubrica. Here the prefix comes from the row's own
            ' Docente column, not from an argument.
            For Each row As DataRow In TabelaRubrica_DT.Rows

                Dim Retroac As Boolean = row.Try(TabelaRubrica.Columns.Retroactivo, False)
                If Retroac Then Continue For


                Dim KEY_CodigoAno As String = row.Try(TabelaRubrica.Columns.CodigoInterno, "")
                ' A missing code reads as "", which strips to "" and makes the CInt below throw.
                ' So does any code that is not numeric after stripping, which aborts the whole
                ' method.
                Dim NomeSemND_D As String = Replace(Replace(KEY_CodigoAno, "ND", ""), "D", "")
                Dim Docente As Boolean = row.Try(TabelaRubrica.Columns.Docente, False)
                Dim ClasEconomica As String = row.Try(TabelaRubrica.Columns.ClassificacaoEconomica, "").Replace(" ", "")
                Dim ClasEconomica_Retroativo As String = ""

                Dim NomeInterno_Ou_D_ND As String = ""

                If Docente Then
                    NomeInterno_Ou_D_ND = "D" & CInt(NomeSemND_D) + 10
                Else
                    NomeInterno_Ou_D_ND = "ND" & CInt(NomeSemND_D) + 10
                End If

                ' This exception table must match the one in GetPKRubricaRetroativoPelaRubrica.
                ' For example, a non-retroactive "ND1010" maps to "ND1030", not "ND1020".
                Select Case KEY_CodigoAno

                    Case "D730" : NomeInterno_Ou_D_ND = "D840"
                    Case "ND800" : NomeInterno_Ou_D_ND = "ND1000"
                    Case "D850" : NomeInterno_Ou_D_ND = "D860"
                    Case "D870" : NomeInterno_Ou_D_ND = "D880"
                    Case "D890" : NomeInterno_Ou_D_ND = "D910"
                    Case "D900" : NomeInterno_Ou_D_ND = "D920"

                    Case "ND1010" : NomeInterno_Ou_D_ND = "ND1030"
                    Case "ND1020" : NomeInterno_Ou_D_ND = "ND1040"

                    Case "ND30" : NomeInterno_Ou_D_ND = "ND580"
                    Case "ND40" : NomeInterno_Ou_D_ND = "ND590"
                    Case "ND70" : NomeInterno_Ou_D_ND = "ND600"
                    Case "ND80" : NomeInterno_Ou_D_ND = "ND610"
                    Case "D930" : NomeInterno_Ou_D_ND = "D630"
                    Case "ND1050" : NomeInterno_Ou_D_ND = "ND730"
                    Case "D950" : NomeInterno_Ou_D_ND = "D180"
                    Case "ND1070" : NomeInterno_Ou_D_ND = "ND220"

                    Case "D940" : NomeInterno_Ou_D_ND = "D920"
                    Case "D960" : NomeInterno_Ou_D_ND = "D910"
                    Case "ND1060" : NomeInterno_Ou_D_ND = "ND1040"
                    Case "ND1080" : NomeInterno_Ou_D_ND = "ND1030"


                    Case "D1123" : NomeInterno_Ou_D_ND = "D1124"
                    Case "D1121" : NomeInterno_Ou_D_ND = "D1122"
                    Case "D1125" : NomeInterno_Ou_D_ND = "D1126"
                    Case "D1127" : NomeInterno_Ou_D_ND = "D1128"
                    Case "D1133" : NomeInterno_Ou_D_ND = "D1134"

                    Case "ND1221" : NomeInterno_Ou_D_ND = "ND1222"
                    Case "ND1223" : NomeInterno_Ou_D_ND = "ND1224"
                    Case "ND1225" : NomeInterno_Ou_D_ND = "ND1226"
                    Case "ND1227" : NomeInterno_Ou_D_ND = "ND1228"

                    Case "D1129" : NomeInterno_Ou_D_ND = "D1130"
                    Case "D1131" : NomeInterno_Ou_D_ND = "D1132"
                    Case "D1135" : NomeInterno_Ou_D_ND = "D1136"
                    Case "D1137" : NomeInterno_Ou_D_ND = "D1138"
                    Case "D1139" : NomeInterno_Ou_D_ND = "D1140"
                    Case "D1141" : NomeInterno_Ou_D_ND = "D1142"
                    Case "D1143" : NomeInterno_Ou_D_ND = "D1144"
                    Case "D1145" : NomeInterno_Ou_D_ND = "D1146"

                End Select

                ' Rows whose derived code is not a retroactive rubric indexed in the first pass
                ' contribute nothing.
                If Not RubricaAno_RubricaRetroativo_Temp.ContainsKey(NomeInterno_Ou_D_ND) Then Continue For

                ClasEconomica_Retroativo = RubricaAno_RubricaRetroativo_Temp(NomeInterno_Ou_D_ND)

                ' The first row seen for a classification wins, and later rows with the same
                ' classification are ignored. Different year rubrics may still map to the same
                ' retroactive classification, e.g. "D890" and "D960" both point to "D910".
                If Not RubricaAno_RubricaRetroativo.ContainsKey(ClasEconomica) Then RubricaAno_RubricaRetroativo.Add(ClasEconomica, ClasEconomica_Retroativo)
            Next

            Return RubricaAno_RubricaRetroativo

        End Function


    End Class
End Namespace
