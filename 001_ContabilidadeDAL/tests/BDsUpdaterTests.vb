Imports System.Globalization
Imports System.Linq
Imports Xunit
Imports ContabilidadeDAL

Public Class BDsUpdaterTests

    ' The steps the assembly holds, as BDsUpdater looks for them: every concrete IUpdateBD of the
    ' interface's assembly.
    Private Shared Function Passos() As List(Of Type)
        Dim interfaceType As Type = GetType(IUpdateBD)
        Return interfaceType.Assembly.GetTypes().Where(Function(t) interfaceType.IsAssignableFrom(t) AndAlso Not t.IsInterface).ToList()
    End Function

    <Fact>
    Public Sub EachStepIsInTheAssemblyOnceWithItsOwnVersion()
        Dim tipos As List(Of Type) = Passos()

        Assert.NotEmpty(tipos)
        Dim versoes As List(Of String) = tipos.Select(Function(t) CStr(t.GetMethod("Version").Invoke(Activator.CreateInstance(t), Nothing))).ToList()
        Assert.Equal(tipos.Count, versoes.Distinct().Count())
        ' Each class Cont_2012NNN is version 2012.NNN.
        For Each t As Type In tipos
            Dim v As String = CStr(t.GetMethod("Version").Invoke(Activator.CreateInstance(t), Nothing))
            Assert.Equal("Cont_" & v.Replace(".", ""), t.Name)
        Next
    End Sub

    <Fact>
    Public Sub RunStartsWithTheEarliestStepAndStopsAtTheFirstFailure()
        ' The tests' App.config points "Contabilidade" at this machine, where no SQL Server
        ' listens (Connect Timeout=1): the first step fails when it opens the connection.
        Dim primeiro As IUpdateBD = Passos().Select(Function(t) DirectCast(Activator.CreateInstance(t), IUpdateBD)).OrderBy(Function(s) s.CreatedOn).First()

        Dim updater As New BDsUpdater(1)
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Assert.False(updater.Run())
        Assert.True(sw.Elapsed < TimeSpan.FromSeconds(30))

        ' Erro names the step that failed by its CreatedOn, then the exception.
        Dim quando As String = primeiro.CreatedOn.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)
        Assert.Contains(" - " & quando & " - System.Data.SqlClient.SqlException", updater.Erro)
    End Sub
End Class
