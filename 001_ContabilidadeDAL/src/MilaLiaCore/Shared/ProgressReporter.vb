' Stands in for MilaLia.Core.Shared.ProgressReporter, the core library's progress bar of a long job.
Namespace Global.MilaLia.Core.[Shared]

    ''' <summary>
    ''' The progress of a long job, as the caller's progress bar shows it: a range, the current
    ''' value, a title and a message. The job moves it; the caller reads it.
    ''' </summary>
    Public Class ProgressReporter

        Private ReadOnly _lock As New Object
        Private _minimum As Integer
        Private _maximum As Integer = 100
        Private _value As Integer
        Private _title As String = ""
        Private _message As String = ""

        Public ReadOnly Property Minimum As Integer
            Get
                SyncLock _lock
                    Return _minimum
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property Maximum As Integer
            Get
                SyncLock _lock
                    Return _maximum
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property Value As Integer
            Get
                SyncLock _lock
                    Return _value
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property Title As String
            Get
                SyncLock _lock
                    Return _title
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property Message As String
            Get
                SyncLock _lock
                    Return _message
                End SyncLock
            End Get
        End Property

        ''' <summary>Moves the bar to value; a title or message that is not empty replaces the shown one.</summary>
        Public Sub ReportProgress(value As Integer, Optional title As String = "", Optional message As String = "")
            SyncLock _lock
                _value = value
                If Not String.IsNullOrEmpty(title) Then _title = title
                If Not String.IsNullOrEmpty(message) Then _message = message
            End SyncLock
        End Sub

        ''' <summary>Sets the range of the bar and moves it back to its start.</summary>
        Public Sub SetMinMaxProgressBar(minimum As Integer, maximum As Integer)
            SyncLock _lock
                _minimum = minimum
                _maximum = maximum
                _value = minimum
            End SyncLock
        End Sub

        ''' <summary>As SetMinMaxProgressBar.</summary>
        Public Sub SetMinMax(minimum As Integer, maximum As Integer)
            SetMinMaxProgressBar(minimum, maximum)
        End Sub

        Public Sub SetTitle(title As String)
            SyncLock _lock
                _title = If(title, "")
            End SyncLock
        End Sub

    End Class

End Namespace
