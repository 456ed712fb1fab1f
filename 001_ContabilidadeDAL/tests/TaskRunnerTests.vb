Imports System.Linq
Imports Xunit
Imports ContabilidadeDAL
Imports ContabilidadeDAL.Tasks

Public Class TaskRunnerTests

    <Fact>
    Public Sub EveryTaskTheRunnerFindsHasAPublicParameterlessConstructor()
        ' RunAllActive finds the tasks this way and creates each with Activator.CreateInstance.
        Dim taskType As Type = GetType(iTask)
        Dim types = taskType.Assembly.GetTypes().Where(Function(x) taskType.IsAssignableFrom(x) AndAlso Not x.IsInterface AndAlso x.IsClass AndAlso (x.IsSubclassOf(taskType))).ToList()

        Assert.Equal({"AtualizarPOCTask", "EnviarValidacaoPOC", "EnvioIGEFE_Task", "EnvioMapaMunicipios_Task", "PedidosCompromissosTask", "TestTask"}, types.Select(Function(t) t.Name).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray())
        Assert.All(types, Sub(t)
                              Assert.False(t.IsAbstract, t.Name)
                              Assert.NotNull(t.GetConstructor(Type.EmptyTypes))
                              Assert.IsAssignableFrom(Of iTask)(Activator.CreateInstance(t))
                          End Sub)
    End Sub

    <Fact>
    Public Sub WithoutTheDatabaseNoTaskRunsAndTheFailureReachesTheCaller()
        ' The tests' App.config points "Contabilidade" at this machine, where no SQL Server listens:
        ' the active year cannot be read, and logging that failure fails too.
        Dim runner As New TaskRunner()
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Sub() runner.RunAllActive(New TaskCommonData With {.IDEscola = 1, .LogUser = "teste"}))
        Assert.True(sw.Elapsed < TimeSpan.FromSeconds(30))
    End Sub
End Class
