' Stands in for the missing task contract (iTask, Status) that TaskRunner and Tasks/*.vb use.
Imports ContabilidadeDAL.DAL

Namespace Tasks
    ''' <summary>
    ''' How a task run ended. NotRun is the state before RunTask and when CanRun refuses.
    ''' </summary>
    Public Enum Status
        NotRun = 0
        Finished = 1
        HasError = 2
    End Enum

    ''' <summary>
    ''' Base of every task that TaskRunner finds by reflection. A task gives its identity and Run;
    ''' RunTask checks CanRun, runs it, keeps the outcome and records the run date in D_LOG under
    ''' the task ID, which Preferences.GetLastDate reads back.
    ''' </summary>
    Public MustInherit Class iTask

        Protected Friend MustOverride ReadOnly Property Active As Boolean
        Protected Friend MustOverride ReadOnly Property ID As String
        Protected Friend MustOverride ReadOnly Property TaskDescription As String

        Protected Friend Overridable ReadOnly Property Order As UInteger
            Get
                Return 0
            End Get
        End Property

        Friend Property CommonData As TaskCommonData
        Friend Property TaskStatus As Status = Status.NotRun
        Protected Property Observations As String = ""
        ''' <summary>
        ''' Set by a task that ends in error; its text is the run's error.
        ''' </summary>
        Protected Property Exception As Exception

        Private _CorridoEm As DateTime
        Private _Erro As String = ""

        Protected ReadOnly Property Preferences As TaskPreferences
            Get
                Return New TaskPreferences(Me.ID)
            End Get
        End Property

        ''' <summary>
        ''' A task runs only when it is active and has the common data.
        ''' </summary>
        Friend Overridable Function CanRun() As Boolean
            Return Me.Active AndAlso CommonData IsNot Nothing
        End Function

        ''' <summary>
        ''' Each entry set to True is a reason not to run; its key goes to Observations.
        ''' </summary>
        Protected Function CanRun(errors As Dictionary(Of String, Boolean)) As Boolean
            Dim motivos = errors.Where(Function(x) x.Value).Select(Function(x) x.Key).ToList()
            Observations = String.Join(vbCrLf, motivos)
            Return motivos.Count = 0
        End Function

        Protected MustOverride Function Run() As Status

        Friend Sub RunTask()
            TaskStatus = Status.NotRun
            _Erro = ""
            If Not CanRun() Then Exit Sub
            _CorridoEm = Now
            Observations = ""
            Exception = Nothing
            Try
                TaskStatus = Run()
                If Exception IsNot Nothing Then _Erro = Exception.ToString
            Catch ex As Exception
                TaskStatus = Status.HasError
                _Erro = ex.ToString
            End Try
            Dim utilDal As New UtilService
            utilDal.SaveRegistoLOG(_CorridoEm.Year, Me.ID, TaskDescription & ": " & TaskStatus.ToString & " " & Observations, Nothing, CommonData.LogUser)
        End Sub

        Friend Function ToTaskLog() As TaskLog
            Return New TaskLog With {
                .Escola = CommonData.NomeEscola,
                .NIF = CommonData.NIFEscola.ToString,
                .Task = Me.ID,
                .Descricao = TaskDescription,
                .URLSite = CommonData.UrlSite,
                .CorridoEm = _CorridoEm,
                .CorridoNaVersao = CommonData.PrettyPrintVersionWRevision,
                .Estado = TaskStatus.ToString,
                .Erro = _Erro,
                .Observacoes = Observations
            }
        End Function

        ''' <summary>
        ''' The last run of one task: the latest D_LOG row written under its ID.
        ''' </summary>
        Protected Class TaskPreferences
            Private ReadOnly _ID As String

            Public Sub New(ID As String)
                _ID = ID
            End Sub

            ''' <summary>
            ''' Date.MinValue when the task never ran.
            ''' </summary>
            Public Function GetLastDate() As Date
                Dim strSQL As String = "SELECT MAX(CreatedOn) FROM D_LOG WHERE TipoLOG = @ID"
                Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, MilaLia.Core.SQL.Parameter(Of String)("ID", _ID))
                If dt.Rows.Count = 0 OrElse dt.Rows(0)(0) Is DBNull.Value Then Return Date.MinValue
                Return CDate(dt.Rows(0)(0))
            End Function
        End Class
    End Class
End Namespace
