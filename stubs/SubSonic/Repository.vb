' Stands in for SubSonic: the repository the DB classes of DALMISI and DALIMAGENS start their queries from.

Namespace SubSonic

    Public Interface ISubSonicRepository
        Function SelectAllColumnsFrom(Of T As {RecordBase(Of T), New})() As [Select]
        Function [Select]() As [Select]
        Function [Select](ByVal ParamArray columns As String()) As [Select]
        Function [Select](ByVal ParamArray aggregates As Aggregate()) As [Select]
        Function Update(Of T As {RecordBase(Of T), New})() As Update
        Function Insert() As Insert
        Function Delete() As Delete
        Function Query() As InlineQuery
    End Interface

    ''' <summary>Starts every query on one provider.</summary>
    Public Class SubSonicRepository
        Implements ISubSonicRepository

        Private ReadOnly _provider As DataProvider

        Public Sub New(ByVal provider As DataProvider)
            _provider = provider
        End Sub

        Public Function SelectAllColumnsFrom(Of T As {RecordBase(Of T), New})() As [Select] Implements ISubSonicRepository.SelectAllColumnsFrom
            Dim q As New [Select](_provider, New String() {})
            q.From(RecordBase(Of T).TableSchemaOfT())
            Return q
        End Function

        Public Function [Select]() As [Select] Implements ISubSonicRepository.Select
            Return New [Select](_provider, New String() {})
        End Function

        Public Function [Select](ByVal ParamArray columns As String()) As [Select] Implements ISubSonicRepository.Select
            Return New [Select](_provider, columns)
        End Function

        Public Function [Select](ByVal ParamArray aggregates As Aggregate()) As [Select] Implements ISubSonicRepository.Select
            Return New [Select](_provider, aggregates)
        End Function

        Public Function Update(Of T As {RecordBase(Of T), New})() As Update Implements ISubSonicRepository.Update
            Return New Update()
        End Function

        Public Function Insert() As Insert Implements ISubSonicRepository.Insert
            Return New Insert()
        End Function

        Public Function Delete() As Delete Implements ISubSonicRepository.Delete
            Return New Delete()
        End Function

        Public Function Query() As InlineQuery Implements ISubSonicRepository.Query
            Return New InlineQuery()
        End Function

    End Class

    ''' <summary>An UPDATE of a record's table. The DB classes hand it out; nothing here builds on it.</summary>
    Public Class Update
        Friend Sub New()
        End Sub
    End Class

    ''' <summary>An INSERT on a provider. The DB classes hand it out; nothing here builds on it.</summary>
    Public Class Insert
        Friend Sub New()
        End Sub
    End Class

    ''' <summary>A DELETE on a provider. The DB classes hand it out; nothing here builds on it.</summary>
    Public Class Delete
        Friend Sub New()
        End Sub
    End Class

    ''' <summary>SQL text on a provider. The DB classes hand it out; nothing here builds on it.</summary>
    Public Class InlineQuery
        Friend Sub New()
        End Sub
    End Class

End Namespace
