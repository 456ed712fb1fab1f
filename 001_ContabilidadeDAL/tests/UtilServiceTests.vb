Imports Xunit
Imports ContabilidadeDAL.DAL

Public Class UtilServiceTests

    <Fact>
    Public Sub ArredondaRoundsHalvesAwayFromZeroDespiteBinaryFractions()
        ' Every amount posted is rounded here: 2.675 is stored as 2.67499.. and must still give 2.68.
        Assert.Equal(2.68, UtilService.Arredonda(2.675))
        Assert.Equal(-2.68, UtilService.Arredonda(-2.675))
        Assert.Equal(1.01, UtilService.Arredonda(1.005))
        Assert.Equal(2.67D, UtilService.Arredonda(2.674D))
        Assert.Equal(-2.68D, UtilService.Arredonda(-2.675D))
        Assert.Equal(3.0, UtilService.Arredonda(2.5, 0))
    End Sub

    <Fact>
    Public Sub AcertoDeCentimosDasAmortizacoesLevaUmaLinhaACreditoAoTotal()
        ' An annulled amortisation entry whose 6 accounts hold a credit line (kept as a magnitude
        ' with ValorNoCredito): 20.00 - 10.00 must become 20.00 - 9.99 to reach the total 10.01.
        Dim debito As New AuxilioArredondamentosService.DadosArredondamento(1, 0, "642", 20.004, 0, 1, 0, 7, 0)
        Dim credito As New AuxilioArredondamentosService.DadosArredondamento(2, 0, "6421", -9.998, 0, 1, 0, 7, 0) With {.ValorNoCredito = True}
        Dim linhas As New List(Of AuxilioArredondamentosService.DadosArredondamento) From {debito, credito}
        GetType(AuxilioArredondamentosService).GetMethod("TrataCasasDecimaisLancamentosAmort", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(New AuxilioArredondamentosService(), New Object() {linhas, 10.01D, False})
        Assert.Equal(20.0, debito.Valor)
        Assert.Equal(9.99, credito.Valor)
    End Sub

    <Fact>
    Public Sub PascoaDe2049CaiA18DeAbril()
        ' The correction term is 11 times H: 2049 is a year where adding 11 instead moves Easter a week.
        Assert.Equal(New Date(2049, 4, 18), New UtilService().Pascoa(2049))
    End Sub

    <Fact>
    Public Sub UmMilhaoPorExtensoNaoLevaGruposZero()
        Assert.Equal("Um milhão", New UtilService().PorExtenso2(1000000))
    End Sub

    <Fact>
    Public Sub ValorDoQrCodeLidoComPontoDecimalNumaCulturaComPonto()
        Dim antes As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Assert.Equal(12.5, UiExtensions.ExtraiValorColunaQrCodeValor(New List(Of String) From {"O:12.50"}, "O:"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = antes
        End Try
    End Sub

    <Fact>
    Public Sub TextoCifradoNoFrameworkDe64BitsLeSeEmQualquerRuntime()
        ' Written by the 64-bit .NET Framework, whose "Segredo123".GetHashCode() is 107170221;
        ' Mono's hash differs, and with it the salt, the key and the IV.
        Const Cifrado As String = "4XZnKMXbbsr8Uxfmc1p7Jhoh/MpriNT9tQuGOByQ7GqFfzAUN7ruSGiWTVbmMh2P"
        Assert.Equal("Escola Básica n.º 1", UtilService.DecryptString(Cifrado, "Segredo123"))
        Assert.Equal(Cifrado, UtilService.EncryptString("Escola Básica n.º 1", "Segredo123"))
    End Sub
End Class
