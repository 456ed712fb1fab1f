' Finds every class deriving from iTask in the assembly that declares iTask, creates each through
' its parameterless constructor, and runs the active ones one after another, ordered by Order and
' then by TaskDescription. A shared lock lets only one call run tasks at a time across all
' instances; a caller waits up to 15 seconds and, on timeout, only writes a log entry. The active
' economic year is read first, and if that read throws, the failure is logged and no task runs.
' Each task that ends Finished or HasError is converted to a TaskLog and collected in a local
' list.
Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading
Imports ContabilidadeDAL.DAL

Public Class TaskRunner
    ''' <summary>
    ''' Log identifier passed to every SaveRegistoLOG call the runner makes.
    ''' </summary>
    Const logID As String = "ERRO-TASKS-ENDPOINT"
    ''' <summary>
    ''' Shared, so the lock spans all TaskRunner instances and threads in the process.
    ''' </summary>
    Private Shared lockObj As New Object
    Public Sub RunAllActive(commonData As TaskCommonData)
        Dim utilDal As New UtilService
        Dim tabelasDal As New TabelasService
        Dim tasksList As New List(Of TaskLog)
        Dim taskLogItem As TaskLog
        Dim anoEconomico As Integer
        Try
            anoEconomico = tabelasDal.GetAnoEconomicoAtivo(commonData.IDEscola)
        Catch ex As Exception
            ' anoEconomico is still 0 here because the assignment above threw before completing.
            utilDal.SaveRegistoLOG(anoEconomico, TaskRunner.logID, "Não foi possível obter o ano económico!", Nothing, commonData.LogUser)
            Exit Sub
        End Try

        Debug.AutoFlush = True
        Debug.Print(Now.ToString("yyyyMMdd_hhmmssfff") & ": Thread " & Thread.CurrentThread.ManagedThreadId & " à espera de executar!")

        ' TryEnter returns False after 15000 ms without the lock; the Finally below releases it
        ' only on this acquired path.
        If Monitor.TryEnter(TaskRunner.lockObj, 15000) Then
            Try
                Debug.Print(Now.ToString("yyyyMMdd_hhmmssfff") & ": Thread " & Thread.CurrentThread.ManagedThreadId & " a executar!")
                Dim taskType As Type = GetType(iTask)
                Dim taskAssembly As Assembly = Assembly.GetAssembly(taskType)
                ' IsSubclassOf excludes iTask itself; each remaining type must be creatable with
                ' no arguments, or the exception raised through Parallel.ForEach lands in the
                ' Catch below.
                Dim types = taskAssembly.GetTypes().Where(Function(x) taskType.IsAssignableFrom(x) AndAlso Not x.IsInterface AndAlso x.IsClass AndAlso (x.IsSubclassOf(taskType)))

                ' ConcurrentBag accepts the adds coming from parallel threads; its enumeration
                ' order is not fixed, which is why the query sorts.
                Dim bag As New ConcurrentBag(Of iTask)
                Parallel.ForEach(types, Sub(t)
                                            Dim task = Activator.CreateInstance(t)
                                            bag.Add(task)
                                        End Sub)
                'ordering
                Dim activeTasks = From x In bag
                                  Where x.Active
                                  Order By x.Order, x.TaskDescription
                For Each task In activeTasks
                    ' CommonData is assigned before RunTask because the task overrides, such as
                    ' CanRun and Run, read it.
                    task.CommonData = commonData
                    task.RunTask()
                    ' Tasks that end in any other status produce no log entry.
                    If {Status.Finished, Status.HasError}.Contains(task.TaskStatus) Then
                        taskLogItem = task.ToTaskLog()
                        tasksList.Add(taskLogItem)
                    End If
                Next
            Catch ex As Exception
                Debug.Print(Now.ToString("yyyyMMdd_hhmmssfff") & ": Thread " & Thread.CurrentThread.ManagedThreadId & " ERRO: " & ex.ToString)
                utilDal.SaveRegistoLOG(anoEconomico, TaskRunner.logID, "Erro ao executar tarefas: " & ex.ToString, Nothing, commonData.LogUser)
            Finally
                Debug.Print(Now.ToString("yyyyMMdd_hhmmssfff") & ": Thread " & Thread.CurrentThread.ManagedThreadId & " terminada!")
                ' Exiting in Finally releases the lock even when a task throws, so waiting callers
                ' are not left to time out.
                Monitor.Exit(TaskRunner.lockObj)
            End Try

            If tasksList.Any Then
                For Each log In tasksList
                    log.Escola = "Testes INOVAR"
                    log.NIF = "00000000"
                Next
            End If
        Else
            utilDal.SaveRegistoLOG(anoEconomico, TaskRunner.logID, "Timeout à espera da LOCK", Nothing, commonData.LogUser)
            Debug.Print(Now.ToString("yyyyMMdd_hhmmssfff") & ": Thread " & Thread.CurrentThread.ManagedThreadId & " timeout!")
        End If
    End Sub
End Class
