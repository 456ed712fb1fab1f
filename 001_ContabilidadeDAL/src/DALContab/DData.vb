' Stands in for the product's own data-controller base DData and its IDataProvider, which are missing from the repository.

Namespace DALContab
''' <summary>
''' The database a controller fetches from. FetchAll reads every row of the table behind the
''' given typed collection class and returns a new collection holding them.
''' </summary>
Public Interface IDataProvider
    Function FetchAll(ByVal collectionType As Type) As Object
End Interface

''' <summary>
''' Base of the controllers that fetch a whole table into its typed collection. The collection
''' is found by name: XController fetches into the class XCollection of the same namespace.
''' </summary>
Public MustInherit Class DData

    ''' <summary>
    ''' Reads through the collection's own Load, so the rows come from the provider that the
    ''' collection's record class names in its schema.
    ''' </summary>
    Private Class ActiveListProvider
        Implements IDataProvider

        Public Function FetchAll(ByVal collectionType As Type) As Object Implements IDataProvider.FetchAll
            Dim list As Object = Activator.CreateInstance(collectionType)
            list.Load()
            Return list
        End Function
    End Class

    Protected ReadOnly Property GetProvider() As IDataProvider
        Get
            Return New ActiveListProvider()
        End Get
    End Property

    ''' <summary>
    ''' Run on the fetched collection before it is returned. Nothing by default, so the collection
    ''' is returned as read.
    ''' </summary>
    Protected Overridable ReadOnly Property OnSelected() As Action(Of Object)
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Every row of the controller's table, as its typed collection.
    ''' </summary>
    Protected Function fetchAllRecords(ByVal provider As IDataProvider, ByVal selected As Action(Of Object)) As Object
        Dim controllerType As Type = Me.GetType()
        Dim baseName As String = controllerType.FullName.Substring(0, controllerType.FullName.Length - "Controller".Length)
        Dim collectionType As Type = controllerType.Assembly.GetType(baseName & "Collection", True)
        Dim records As Object = provider.FetchAll(collectionType)
        If selected IsNot Nothing Then
            selected(records)
        End If
        Return records
    End Function

End Class
End Namespace
