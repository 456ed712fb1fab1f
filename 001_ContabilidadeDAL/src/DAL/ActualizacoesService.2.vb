' Applies at most one dated database update per call for one school, then records the version tied
' to that update. FazActualizacoes stores the school id in the shared field fkEscola and runs
' CriaTabela for D_Versao. It then flattens the requested major and minor into an integer and
' compares it with what DaVersaoBD reports. Only when the request is newer does the date argument
' pick one entry of _Datas, run the matching Actualizacao_ method and write that case's version
' string through GravaVersao. Failures in most cases go to EscreveLogErro instead of the caller,
' and the shared list ListaErrosActualizacaoWeb, reset first, is what the caller receives.
Imports System.Data.SqlClient

Namespace DAL
Partial Public Class ActualizacoesService

    ''' <summary>
    ''' Runs the one update whose entry in _Datas equals data, for the school IDEscola, and returns
    ''' the shared error list. The version written by GravaVersao comes from the matched case, not
    ''' from major and minor. Those two only decide whether anything runs at all, so a caller
    ''' passing a version that does not correspond to the date still records the case's own version.
    ''' </summary>
    Public Function FazActualizacoes(major As Integer, minor As Integer, IDEscola As Integer, data As DateTime) As List(Of String)
        ' A new list is created on every call, so the returned list holds only entries added
        ' during this run and never carries anything over from an earlier call on the same
        ' instance.
        ListaErrosActualizacaoWeb = New List(Of String)

        ' fkEscola is shared instance state, so it is set before any other step runs. Every method
        ' of this class that reads it during the run, including the update methods, then sees this
        ' school rather than the one from a previous call.
        fkEscola = IDEscola

        ' Runs on every call, before the version comparison and before any early return, so this
        ' step happens even when no update is applied.
        CriaTabela("D_Versao")

        Dim versao As String
        ' An Integer is enough for the flattened form: a version such as 2012.098 becomes 2012098,
        ' well below the Integer limit.
        Dim dversao As Integer

        ' Example: with major 2012, if ConstroiMinor(10) returns "010" then versao is "2012.010".
        ' The output of ConstroiMinor decides the width of the minor part, and that width matters
        ' for the numeric comparison below.
        versao = major & "." & ConstroiMinor(minor)

        ' Removing the dot and assigning to an Integer relies on an implicit string-to-number
        ' conversion, so "2012.010" becomes 2012010, and a string that is not numeric after the
        ' dot is removed makes this assignment throw. Ordering only holds when both sides use the
        ' same minor width: with three digits, 2012010 correctly sorts above 2012009.
        dversao = versao.Replace(".", "")

        ' If the requested version is equal to or older than the stored one, nothing is applied.
        ' For example, a request of 2012010 against a stored 2012012 returns at once. Repeated
        ' calls with the same version therefore do not run an update twice once its version has
        ' been recorded.
        If dversao <= DaVersaoBD() Then
            ' On this path no update or GravaVersao call runs. The list is returned holding only
            ' what CriaTabela and DaVersaoBD added during this call.
            Return ListaErrosActualizacaoWeb
        End If


        ' Visual Basic compares the DateTime by exact equality, ticks included, so a date carrying
        ' a time part matches only an element with the same time. Cases are evaluated in order and
        ' only the first match runs, so a date appearing twice in _Datas triggers only the earlier
        ' case. There is no Case Else, so an unmatched date runs nothing and falls through to the
        ' final return. Because the index expressions are read one by one until a match, _Datas
        ' needs at least 98 elements or an unmatched date raises an index error.
        Select Case data
            ' Case n records version "2012." followed by n + 1 in three digits throughout the
            ' Select: index 0 records 2012.001 and index 97 records 2012.098. Keep that pairing
            ' when editing.
            Case _Datas(0)
                ' The first two cases have no Try, so an exception here leaves FazActualizacoes
                ' entirely. The caller gets the exception instead of the error list, and
                ' GravaVersao is not reached.
                Actualizacao_2012_001()
                ' GravaVersao comes after the update, so the version is recorded only when the
                ' update call returned normally. If it failed, the stored version stays older and
                ' a later call with a newer version passes the check at the top again.
                GravaVersao("2012.001")
            Case _Datas(1)
                Actualizacao_2012_002()
                GravaVersao("2012.002")
            Case _Datas(2)
                ' From this case on, each update and its GravaVersao share one Try. An exception
                ' from either is caught, logged and not rethrown, and execution continues to the
                ' return with the list as it stands.
                Try
                    Actualizacao_2012_003()
                    ' If GravaVersao itself throws after a successful update, the same Catch logs
                    ' it under the same tag. The log entry then cannot tell a failed update from a
                    ' failed version write, and the version stays unrecorded.
                    GravaVersao("2012.003")
                Catch ex As Exception
                    ' Only ex.Message is passed on, together with a tag naming the version. The
                    ' exception type and stack trace are not forwarded by this call.
                    EscreveLogErro("Inovar Contabilidade 2012.003", ex.Message)
                End Try
            Case _Datas(3)
                Try
                    Actualizacao_2012_004()
                    GravaVersao("2012.004")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.004", ex.Message)
                End Try
            Case _Datas(4)
                Try
                    ' The method name and the recorded version are independent: this case runs
                    ' Actualizacao_2012_018_22_00_00 but records 2012.005. The case index, not the
                    ' method name, decides the version.
                    Actualizacao_2012_018_22_00_00()
                    GravaVersao("2012.005")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.005", ex.Message)
                End Try
            Case _Datas(5)
                Try
                    Actualizacao_2012_019()
                    GravaVersao("2012.006")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.006", ex.Message)
                End Try
            Case _Datas(6)
                Try
                    Actualizacao_2012_04_30()
                    GravaVersao("2012.007")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.007", ex.Message)
                End Try
            Case _Datas(7)
                Try
                    ' From here some update methods receive the version string as an argument. The
                    ' literal passed in is the same one passed to GravaVersao and used in the log
                    ' tag, so all three must change together when a case is edited.
                    Actualizacao_2012_05_09("2012.008")
                    GravaVersao("2012.008")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.008", ex.Message)
                End Try
            Case _Datas(8)
                Try
                    Actualizacao_2012_05_10("2012.009")
                    GravaVersao("2012.009")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.009", ex.Message)
                End Try
            Case _Datas(9)
                Try
                    Actualizacao_2012_05_24("2012.010")
                    GravaVersao("2012.010")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.010", ex.Message)
                End Try
            Case _Datas(10)
                Try
                    ' Argument-less calls appear again among later cases, and every case from
                    ' _Datas(15) to _Datas(22) uses this form. Whether a method takes the version
                    ' string depends on its own signature, not on its position in the list.
                    Actualizacao_2012_06_01()
                    GravaVersao("2012.011")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.011", ex.Message)
                End Try
            Case _Datas(11)
                Try
                    Actualizacao_2012_06_12()
                    GravaVersao("2012.012")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.012", ex.Message)
                End Try


            Case _Datas(12)
                Try
                    Actualizacao_2012_06_21("2012.013")
                    GravaVersao("2012.013")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.013", ex.Message)
                End Try
            Case _Datas(13)
                Try
                    Actualizacao_2012_06_26("2012.014")
                    GravaVersao("2012.014")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.014", ex.Message)
                End Try
            Case _Datas(14)
                Try
                    Actualizacao_2012_07_03("2012.015")
                    GravaVersao("2012.015")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.015", ex.Message)
                End Try
            Case _Datas(15)
                Try
                    Actualizacao_2012_07_10()
                    GravaVersao("2012.016")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.016", ex.Message)
                End Try
            Case _Datas(16)
                Try
                    Actualizacao_2012_07_12()
                    GravaVersao("2012.017")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.017", ex.Message)
                End Try
            Case _Datas(17)
                Try
                    Actualizacao_2012_08_03()
                    GravaVersao("2012.018")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.018", ex.Message)
                End Try

            Case _Datas(18)
                Try
                    Actualizacao_2012_08_27()
                    GravaVersao("2012.019")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.019", ex.Message)
                End Try
            Case _Datas(19)
                Try
                    Actualizacao_2012_09_05()
                    GravaVersao("2012.020")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.020", ex.Message)
                End Try
            Case _Datas(20)
                Try
                    Actualizacao_2012_10_01()
                    GravaVersao("2012.021")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.021", ex.Message)
                End Try
            Case _Datas(21)
                Try
                    Actualizacao_2012_10_17()
                    GravaVersao("2012.022")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.022", ex.Message)
                End Try
            Case _Datas(22)
                Try
                    Actualizacao_2012_10_23()
                    GravaVersao("2012.023")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.023", ex.Message)
                End Try
            Case _Datas(23)
                Try
                    ' After the run of argument-less calls, this case goes back to passing the
                    ' version string. Every case after _Datas(24) then uses that form through to
                    ' the end.
                    Actualizacao_2012_11_13("2012.024")
                    GravaVersao("2012.024")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.024", ex.Message)
                End Try
            Case _Datas(24)
                Try
                    Actualizacao_2012_11_26()
                    GravaVersao("2012.025")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.025", ex.Message)
                End Try

            Case _Datas(25)
                Try
                    ' Methods named for later years keep recording versions with the 2012 prefix.
                    ' Here a 2013-named method records 2012.026, so the prefix of the stored
                    ' version does not follow the date in the method name.
                    Actualizacao_2013_02_07("2012.026")
                    GravaVersao("2012.026")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.026", ex.Message)
                End Try

            Case _Datas(26)
                Try
                    Actualizacao_2013_02_14("2012.027")
                    GravaVersao("2012.027")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.027", ex.Message)
                End Try

            Case _Datas(27)
                Try
                    Actualizacao_2013_02_15("2012.028")
                    GravaVersao("2012.028")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.028", ex.Message)
                End Try

            Case _Datas(28)
                Try
                    Actualizacao_2013_02_19("2012.029")
                    GravaVersao("2012.029")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.029", ex.Message)
                End Try


            Case _Datas(29)
                Try
                    Actualizacao_2013_03_04("2012.030")
                    GravaVersao("2012.030")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.030", ex.Message)
                End Try


            Case _Datas(30)
                Try
                    Actualizacao_2013_03_05("2012.031")
                    GravaVersao("2012.031")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.031", ex.Message)
                End Try

            Case _Datas(31)
                Try
                    Actualizacao_2013_03_07("2012.032")
                    GravaVersao("2012.032")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.032", ex.Message)
                End Try

            Case _Datas(32)
                Try
                    Actualizacao_2013_03_12("2012.033")
                    GravaVersao("2012.033")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.033", ex.Message)
                End Try

            Case _Datas(33)
                Try
                    Actualizacao_2013_04_01("2012.034")
                    GravaVersao("2012.034")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.034", ex.Message)
                End Try

            Case _Datas(34)
                Try
                    Actualizacao_2013_04_02("2012.035")
                    GravaVersao("2012.035")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.035", ex.Message)
                End Try

            Case _Datas(35)
                Try
                    Actualizacao_2013_04_04("2012.036")
                    GravaVersao("2012.036")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.036", ex.Message)
                End Try
            Case _Datas(36)
                Try
                    Actualizacao_2013_04_05("2012.037")
                    GravaVersao("2012.037")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.037", ex.Message)
                End Try

            Case _Datas(37)
                Try
                    Actualizacao_2013_04_18("2012.038")
                    GravaVersao("2012.038")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.038", ex.Message)
                End Try

            Case _Datas(38)
                Try
                    Actualizacao_2013_04_22("2012.039")
                    GravaVersao("2012.039")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.039", ex.Message)
                End Try

            Case _Datas(39)
                Try
                    Actualizacao_2013_05_08("2012.040")
                    GravaVersao("2012.040")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.040", ex.Message)
                End Try


            Case _Datas(40)
                Try
                    Actualizacao_2013_05_23("2012.041")
                    GravaVersao("2012.041")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.041", ex.Message)
                End Try

            Case _Datas(41)
                Try
                    Actualizacao_2013_06_05("2012.042")
                    GravaVersao("2012.042")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.042", ex.Message)
                End Try

            Case _Datas(42)
                Try
                    Actualizacao_2013_08_26("2012.043")
                    GravaVersao("2012.043")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.043", ex.Message)
                End Try


            Case _Datas(43)
                Try
                    Actualizacao_2013_09_27("2012.044")
                    GravaVersao("2012.044")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.044", ex.Message)
                End Try

            Case _Datas(44)
                Try
                    Actualizacao_2013_10_10("2012.045")
                    GravaVersao("2012.045")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.045", ex.Message)
                End Try

            Case _Datas(45)
                Try
                    Actualizacao_2013_10_23("2012.046")
                    GravaVersao("2012.046")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.046", ex.Message)
                End Try

            Case _Datas(46)
                Try
                    Actualizacao_2013_12_03("2012.047")
                    GravaVersao("2012.047")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.047", ex.Message)
                End Try

            Case _Datas(47)
                Try
                    Actualizacao_2013_12_05("2012.048")
                    GravaVersao("2012.048")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.048", ex.Message)
                End Try

            Case _Datas(48)
                Try
                    Actualizacao_2013_12_10("2012.049")
                    GravaVersao("2012.049")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.049", ex.Message)
                End Try

            Case _Datas(49)
                Try
                    Actualizacao_2013_12_24("2012.050")
                    GravaVersao("2012.050")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.050", ex.Message)
                End Try


            Case _Datas(50)
                Try
                    ' The same holds for 2014-named methods: _Datas(50) runs
                    ' Actualizacao_2014_01_08 and records 2012.051.
                    Actualizacao_2014_01_08("2012.051")
                    GravaVersao("2012.051")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.051", ex.Message)
                End Try


            Case _Datas(51)
                Try
                    Actualizacao_2014_01_09("2012.052")
                    GravaVersao("2012.052")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.052", ex.Message)
                End Try

            Case _Datas(52)
                Try
                    Actualizacao_2014_01_10("2012.053")
                    GravaVersao("2012.053")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.053", ex.Message)
                End Try

            Case _Datas(53)
                Try
                    Actualizacao_2014_01_11("2012.054")
                    GravaVersao("2012.054")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.054", ex.Message)
                End Try

            Case _Datas(54)
                Try
                    Actualizacao_2014_01_16("2012.055")
                    GravaVersao("2012.055")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.055", ex.Message)
                End Try

            Case _Datas(55)
                Try
                    Actualizacao_2014_01_21("2012.056")
                    GravaVersao("2012.056")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.056", ex.Message)
                End Try

            Case _Datas(56)
                Try
                    Actualizacao_2014_01_24("2012.057")
                    GravaVersao("2012.057")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.057", ex.Message)
                End Try

            Case _Datas(57)
                Try
                    Actualizacao_2014_02_03("2012.058")
                    GravaVersao("2012.058")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.058", ex.Message)
                End Try

            Case _Datas(58)
                Try
                    Actualizacao_2014_03_07("2012.059")
                    GravaVersao("2012.059")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.059", ex.Message)
                End Try

            Case _Datas(59)
                Try
                    Actualizacao_2014_03_20("2012.060")
                    GravaVersao("2012.060")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.060", ex.Message)
                End Try

            Case _Datas(60)
                Try
                    Actualizacao_2014_04_02("2012.061")
                    GravaVersao("2012.061")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.061", ex.Message)
                End Try

            Case _Datas(61)
                Try
                    Actualizacao_2014_04_29("2012.062")
                    GravaVersao("2012.062")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.062", ex.Message)
                End Try

            Case _Datas(62)
                Try
                    Actualizacao_2014_05_05("2012.063")
                    GravaVersao("2012.063")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.063", ex.Message)
                End Try

            Case _Datas(63)
                Try
                    Actualizacao_2014_05_06("2012.064")
                    GravaVersao("2012.064")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.064", ex.Message)
                End Try

            Case _Datas(64)
                Try
                    Actualizacao_2014_05_29("2012.065")
                    GravaVersao("2012.065")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.065", ex.Message)
                End Try

            Case _Datas(65)
                Try
                    Actualizacao_2014_07_09("2012.066")
                    GravaVersao("2012.066")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.066", ex.Message)
                End Try

            Case _Datas(66)
                Try
                    Actualizacao_2014_07_21("2012.067")
                    GravaVersao("2012.067")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.067", ex.Message)
                End Try

            Case _Datas(67)
                Try
                    Actualizacao_2014_09_05("2012.068")
                    GravaVersao("2012.068")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.068", ex.Message)
                End Try

            Case _Datas(68)
                Try
                    Actualizacao_2014_12_01("2012.069")
                    GravaVersao("2012.069")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.069", ex.Message)
                End Try

            Case _Datas(69)
                Try
                    Actualizacao_2014_12_17("2012.070")
                    GravaVersao("2012.070")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.070", ex.Message)
                End Try

            Case _Datas(70)
                Try
                    Actualizacao_2014_12_22("2012.071")
                    GravaVersao("2012.071")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.071", ex.Message)
                End Try

            Case _Datas(71)
                Try
                    ' Likewise for 2015-named methods: _Datas(71) records 2012.072.
                    Actualizacao_2015_01_02("2012.072")
                    GravaVersao("2012.072")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.072", ex.Message)
                End Try

            Case _Datas(72)
                Try
                    Actualizacao_2015_01_05("2012.073")
                    GravaVersao("2012.073")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.073", ex.Message)
                End Try

            Case _Datas(73)
                Try
                    Actualizacao_2015_01_20("2012.074")
                    GravaVersao("2012.074")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.074", ex.Message)
                End Try

            Case _Datas(74)
                Try
                    Actualizacao_2015_02_03("2012.075")
                    GravaVersao("2012.075")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.075", ex.Message)
                End Try

            Case _Datas(75)
                Try
                    Actualizacao_2015_02_10("2012.076")
                    GravaVersao("2012.076")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.076", ex.Message)
                End Try

            Case _Datas(76)
                Try
                    Actualizacao_2015_02_13("2012.077")
                    GravaVersao("2012.077")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.077", ex.Message)
                End Try

            Case _Datas(77)
                Try
                    Actualizacao_2015_02_20("2012.078")
                    GravaVersao("2012.078")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.078", ex.Message)
                End Try

            Case _Datas(78)
                Try
                    Actualizacao_2015_02_24("2012.079")
                    GravaVersao("2012.079")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.079", ex.Message)
                End Try

            Case _Datas(79)
                Try
                    Actualizacao_2015_03_06("2012.080")
                    GravaVersao("2012.080")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.080", ex.Message)
                End Try

            Case _Datas(80)
                Try
                    Actualizacao_2015_03_26("2012.081")
                    GravaVersao("2012.081")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.081", ex.Message)
                End Try

            Case _Datas(80)
                Try
                    Actualizacao_2015_03_26("2012.081")
                    GravaVersao("2012.081")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.081", ex.Message)
                End Try

            ' As elsewhere in the Select, a failure here is logged with tag "Inovar Contabilidade
            ' 2012.082", and a later call with the same date and a newer requested version retries
            ' this update.
            Case _Datas(81)
                Try
                    Actualizacao_2015_04_01("2012.082")
                    GravaVersao("2012.082")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.082", ex.Message)
                End Try

            Case _Datas(82)
                Try
                    Actualizacao_2015_04_07("2012.083")
                    GravaVersao("2012.083")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.083", ex.Message)
                End Try

            Case _Datas(83)
                Try
                    Actualizacao_2015_04_09("2012.084")
                    GravaVersao("2012.084")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.084", ex.Message)
                End Try

            Case _Datas(84)
                Try
                    Actualizacao_2015_04_13("2012.085")
                    GravaVersao("2012.085")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.085", ex.Message)
                End Try

            Case _Datas(85)
                Try
                    Actualizacao_2015_04_14("2012.086")
                    GravaVersao("2012.086")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.086", ex.Message)
                End Try

            Case _Datas(86)
                Try
                    Actualizacao_2015_04_17("2012.087")
                    GravaVersao("2012.087")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.087", ex.Message)
                End Try

            Case _Datas(87)
                Try
                    Actualizacao_2015_05_21("2012.088")
                    GravaVersao("2012.088")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.088", ex.Message)
                End Try

            Case _Datas(88)
                Try
                    Actualizacao_2015_06_15("2012.089")
                    GravaVersao("2012.089")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.089", ex.Message)
                End Try

            Case _Datas(89)
                Try
                    Actualizacao_2015_06_24("2012.090")
                    GravaVersao("2012.090")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.090", ex.Message)
                End Try

            Case _Datas(90)
                Try
                    Actualizacao_2015_06_29("2012.091")
                    GravaVersao("2012.091")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.091", ex.Message)
                End Try

            Case _Datas(91)
                Try
                    Actualizacao_2015_07_20("2012.092")
                    GravaVersao("2012.092")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.092", ex.Message)
                End Try


            Case _Datas(92)
                Try
                    Actualizacao_2015_07_27("2012.093")
                    GravaVersao("2012.093")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.093", ex.Message)
                End Try

            Case _Datas(93)
                Try
                    Actualizacao_2015_08_12("2012.094")
                    GravaVersao("2012.094")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.094", ex.Message)
                End Try

            Case _Datas(94)
                Try
                    Actualizacao_2015_09_08("2012.095")
                    GravaVersao("2012.095")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.095", ex.Message)
                End Try

            Case _Datas(95)
                Try
                    Actualizacao_2015_09_15("2012.096")
                    GravaVersao("2012.096")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.096", ex.Message)
                End Try

            Case _Datas(96)
                Try
                    Actualizacao_2015_09_30("2012.097")
                    GravaVersao("2012.097")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.097", ex.Message)
                End Try

            ' This is the highest index tested, recording 2012.098. A new update needs its date in
            ' _Datas at the next index, a new Case placed after this one, and a version string one
            ' higher, so that the index-to-version pairing and the single-match order of the
            ' Select still hold.
            Case _Datas(97)
                Try
                    Actualizacao_2015_10_09("2012.098")
                    GravaVersao("2012.098")
                Catch ex As Exception
                    EscreveLogErro("Inovar Contabilidade 2012.098", ex.Message)
                End Try


        End Select

        ' Reached after any matched case, whether it succeeded or was caught, and when no date
        ' matched. Only exceptions thrown by the first two cases, CriaTabela, DaVersaoBD or the
        ' version conversion bypass this return.
        Return ListaErrosActualizacaoWeb
    End Function


End Class
End Namespace
