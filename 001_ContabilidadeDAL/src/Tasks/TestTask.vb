' A test task that the runner orders near the end, runs at most once a day during the 23:00 hour,
' and records its run time in Observations.
Imports System.Threading

Namespace Tasks
    Friend Class TestTask
        Inherits iTask

        Protected Friend Overrides ReadOnly Property Active As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property ID As String
            Get
                Return "3950B3E5-E9C5-435A-BFA3-31A67D285CB4"
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property TaskDescription As String
            Get
                Return "Tarefa de testes"
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property Order As UInteger
            Get
                ' &HFFFFFFFEUI is one below UInteger's maximum, so almost any other Order value
                ' sorts before this task.
                Return &HFFFFFFFEUI
            End Get
        End Property

        Friend Overrides Function CanRun() As Boolean
            'aqui mudamos a condição da tarefa
            Dim errors As New Dictionary(Of String, Boolean)
            If MyBase.CanRun Then
                Dim lastDate = Preferences.GetLastDate
                ' True once a run is recorded today or later, which allows at most one run per
                ' day.
                errors("Esta tarefa já foi executada hoje") = lastDate >= Today
                ' Now.Hour is 23 only from 23:00 to 23:59, so the rule blocks every other hour.
                errors("Esta tarefa só é executada das 23:00 às 23:59") = Now.Hour <> 23

                Return CanRun(errors)
            Else
                Return False
            End If

        End Function
        Protected Overrides Function Run() As Status
            ' HH gives 24-hour time, so a run at 23:15:07 reads 23:15:07 rather than a 12-hour
            ' value.
            Me.Observations = String.Format("Tarefa executada às {0}", Now.ToString("HH:mm:ss"))
            Return Status.Finished
        End Function
    End Class
End Namespace
