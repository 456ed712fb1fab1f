' Gives the data layer typed access to the SubSonic provider registered as
' SubSonicProviderImagens, and holds plain data classes shaped for XML serialization. Tables keeps
' table names as shared strings. Schema turns the same names into SubSonic table schemas by asking
' DataService for them. DB hands out query builders through one repository built over that
' provider, so all three must agree on the table and provider names they use.
' ControloAcessosContabilidadeCollection narrows its own contents in memory by applying its
' equality where clauses through reflection. The TribunalContasDtos classes hold only Decimal
' values and nested section objects behind get/set pairs, and XmlSerializer reads and writes them
' through those accessors.
Option Strict Off
Option Explicit On

Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports SubSonic

Namespace DALIMAGENS
    ''' <summary>
    ''' Table names kept as shared strings, so callers write Tables.CybeLio_DocContratos instead of
    ''' a literal. A Visual Basic Structure must declare at least one instance variable, and x fills
    ''' that role. The shared strings are read through the type and never need an instance. They are
    ''' Shared but not ReadOnly, so a reassignment anywhere is seen by the whole process.
    ''' </summary>
    Public Structure Tables
        Public x As Integer
        ''' <summary>
        ''' Each value equals its own field name; for example,
        ''' Tables.LogotiposRelatoriosContabilidade yields "LogotiposRelatoriosContabilidade". Keep
        ''' these in step with the literals in Schema, because nothing ties the two lists together
        ''' at compile time.
        ''' </summary>
        Public Shared EmailEnviadoAnexoContabilidade As String = "EmailEnviadoAnexoContabilidade"
        Public Shared CybeLio_DocContratos As String = "CybeLio_DocContratos"
        Public Shared CybeLio_DocEncargos As String = "CybeLio_DocEncargos"
        Public Shared CybeLio_DocFornecedores As String = "CybeLio_DocFornecedores"
        Public Shared CybeLio_DocRelNecessidades As String = "CybeLio_DocRelNecessidades"
        Public Shared CybeLio_FicheirosAtas As String = "CybeLio_FicheirosAtas"
        Public Shared LogotiposRelatoriosContabilidade As String = "LogotiposRelatoriosContabilidade"
    End Structure

    ''' <summary>
    ''' Resolves each table name to its SubSonic TableSchema.Table through DataService.GetSchema. It
    ''' uses the same provider name that DB._provider uses. Both names are string literals, so a
    ''' wrong table or provider name only surfaces at run time, when the property is read.
    ''' </summary>
    Public Class Schema
        ''' <summary>
        ''' Public constructor, although every member is Shared. Callers read
        ''' Schema.CybeLio_DocEncargos directly, without an instance.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each property calls DataService.GetSchema again on every read. The argument order is
        ''' table name first, provider name second.
        ''' </summary>
        Public Shared ReadOnly Property EmailEnviadoAnexoContabilidade() As SubSonic.TableSchema.Table
            Get
                Return DataService.GetSchema("EmailEnviadoAnexoContabilidade", "SubSonicProviderImagens")
            End Get
        End Property

        Public Shared ReadOnly Property CybeLio_DocContratos() As SubSonic.TableSchema.Table
            Get
                Return DataService.GetSchema("CybeLio_DocContratos", "SubSonicProviderImagens")
            End Get
        End Property

        Public Shared ReadOnly Property CybeLio_DocEncargos() As SubSonic.TableSchema.Table
            Get
                Return DataService.GetSchema("CybeLio_DocEncargos", "SubSonicProviderImagens")
            End Get
        End Property

        ''' <summary>
        ''' Same pattern as the neighbouring properties. Only the table-name literal changes, while
        ''' the provider literal stays identical across all of them.
        ''' </summary>
        Public Shared ReadOnly Property CybeLio_DocFornecedores() As SubSonic.TableSchema.Table
            Get
                Return DataService.GetSchema("CybeLio_DocFornecedores", "SubSonicProviderImagens")
            End Get
        End Property

        Public Shared ReadOnly Property CybeLio_DocRelNecessidades() As SubSonic.TableSchema.Table
            Get
                Return DataService.GetSchema("CybeLio_DocRelNecessidades", "SubSonicProviderImagens")
            End Get
        End Property

        Public Shared ReadOnly Property CybeLio_FicheirosAtas() As SubSonic.TableSchema.Table
            Get
                Return DataService.GetSchema("CybeLio_FicheirosAtas", "SubSonicProviderImagens")
            End Get
        End Property

        ''' <summary>
        ''' A table added to Tables needs a matching property here, built the same way with the same
        ''' provider name, or Schema cannot describe it.
        ''' </summary>
        Public Shared ReadOnly Property LogotiposRelatoriosContabilidade() As SubSonic.TableSchema.Table
            Get
                Return DataService.GetSchema("LogotiposRelatoriosContabilidade", "SubSonicProviderImagens")
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Shared entry point for SubSonic query builders on the SubSonicProviderImagens provider.
    ''' Every builder method delegates to the Repository property. Assigning a different
    ''' ISubSonicRepository, for instance a test double, therefore redirects all of them at once.
    ''' </summary>
    Public Class DB
        ''' <summary>
        ''' Changed only through the Repository setter. While it stays Nothing, the getter does not
        ''' store the repository it creates.
        ''' </summary>
        Private Shared _repository As SubSonic.ISubSonicRepository
        ''' <summary>
        ''' Read from DataService.Providers when DB is first used, so the providers must already be
        ''' configured by then. The field is Public and Shared, so any code can swap the provider. A
        ''' swap affects builders obtained afterwards only while no repository has been assigned,
        ''' because an assigned repository is returned unchanged.
        ''' </summary>
        Public Shared _provider As SubSonic.DataProvider = DataService.Providers("SubSonicProviderImagens")

        ''' <summary>
        ''' Private constructor keeps DB from being instantiated; all access goes through its shared
        ''' members.
        ''' </summary>
        Private Sub New()
        End Sub

        Public Shared Property Repository() As SubSonic.ISubSonicRepository
            Get
                ' With no repository assigned, each read builds a fresh SubSonicRepository over
                ' the current _provider and keeps none of them, so two reads return two different
                ' objects. Once a repository is assigned, every read returns that same object.
                If _repository Is Nothing Then
                    Return New SubSonic.SubSonicRepository(_provider)
                Else
                    Return _repository
                End If
            End Get
            Set(ByVal value As SubSonic.ISubSonicRepository)
                ' Assigning Nothing puts DB back into the mode where each read of Repository
                ' builds a new repository from _provider.
                _repository = value
            End Set
        End Property

        ''' <summary>
        ''' T must derive from SubSonic.RecordBase(Of T) and have a parameterless constructor; the
        ''' compiler rejects any other type argument. The repository builds a select of every column
        ''' of T's table.
        ''' </summary>
        Public Shared Function SelectAllColumnsFrom(Of T As {SubSonic.RecordBase(Of T), New})() As SubSonic.Select
            Return Repository.SelectAllColumnsFrom(Of T)()
        End Function

        ''' <summary>
        ''' A call written DB.Select() binds here, not to either ParamArray overload. Visual Basic
        ''' overload resolution prefers a candidate that needs no ParamArray expansion.
        ''' </summary>
        Public Shared Function [Select]() As SubSonic.Select
            Return Repository.Select()
        End Function

        ''' <summary>
        ''' Column names reach the repository as one String array; for example, DB.Select("A", "B")
        ''' passes a two-element array. A call mixing a String and an Aggregate matches neither
        ''' ParamArray overload and fails to compile.
        ''' </summary>
        Public Shared Function [Select](ByVal ParamArray columns As String()) As SubSonic.Select
            Return Repository.Select(columns)
        End Function

        ''' <summary>
        ''' The element type of the arguments picks this overload or the column-name one at compile
        ''' time, so aggregates and plain column names cannot be combined in one call.
        ''' </summary>
        Public Shared Function [Select](ByVal ParamArray aggregates As SubSonic.Aggregate()) As SubSonic.Select
            Return Repository.Select(aggregates)
        End Function

        ''' <summary>
        ''' Same type constraint as SelectAllColumnsFrom, so the update builder is tied to T's table
        ''' from the start.
        ''' </summary>
        Public Shared Function Update(Of T As {SubSonic.RecordBase(Of T), New})() As SubSonic.Update
            Return Repository.Update(Of T)()
        End Function

        ''' <summary>
        ''' Unlike Update(Of T), this takes no type argument, so nothing here ties the returned
        ''' builder to a table.
        ''' </summary>
        Public Shared Function Insert() As SubSonic.Insert
            Return Repository.Insert()
        End Function

        ''' <summary>
        ''' Like Insert, takes no type argument and binds the builder to no table.
        ''' </summary>
        Public Shared Function Delete() As SubSonic.Delete
            Return Repository.Delete()
        End Function

        ''' <summary>
        ''' Like every method here, uses whatever Repository yields at the moment of the call. With
        ''' no repository assigned, that is a newly built one.
        ''' </summary>
        Public Shared Function Query() As SubSonic.InlineQuery
            Return Repository.Query()
        End Function
    End Class

    ''' <summary>
    ''' Strongly-typed collection for the ControloAcessosContabilidade class.
    ''' </summary>
    <Serializable()> _
    Public Class ControloAcessosContabilidadeCollection
        Inherits ActiveList(Of ControloAcessosContabilidade, ControloAcessosContabilidadeCollection)
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Removes items from this list in memory when they fail any Equals where clause held by
        ''' the base list. It queries nothing again, and it returns this same instance so calls can
        ''' chain. Clauses with any other comparison are passed over, so they never remove an item.
        ''' For example, with clauses "A Equals 1" and "B Like x", an item whose A is 2 is removed,
        ''' while an item whose A is 1 stays whatever its B holds.
        ''' </summary>
        Public Function Filter() As ControloAcessosContabilidadeCollection
            ' Walks from the last index down, so removing item i leaves the indexes still to visit
            ' in place. With three items, removing index 2 does not move indexes 1 or 0, whereas
            ' counting upward would skip the item that slides into a removed slot.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As ControloAcessosContabilidade = Me(i)
                ' Each item is tested against the clauses in turn. The first clause it fails
                ' removes it, and Exit For then skips the remaining clauses for that item.
                For Each whereClause As SubSonic.Where In Me.wheres
                    ' Reset for every clause, so only the clause being tested decides whether the
                    ' item goes.
                    Dim removeItem As Boolean = False
                    ' The clause's column name is looked up as a public property name on the
                    ' record, ignoring case.
                    Dim columnProperty As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName, System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase)
                    ' A property with no getter is passed over, so a clause on a write-only
                    ' property never removes an item.
                    If columnProperty.CanRead Then
                        ' Reads the current value with no index arguments. If the getter throws,
                        ' reflection wraps the exception and it leaves Filter, with any removals
                        ' already made kept.
                        Dim value As Object = columnProperty.GetValue(item, Nothing)
                        Select Case whereClause.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals compares the boxed values, so the types must match
                                ' as well as the values. An Integer 5 on the record against a Long
                                ' 5 in the clause counts as different and removes the item.
                                ' Nothing on both sides counts as equal and keeps it.
                                If Not Object.Equals(value, whereClause.ParameterValue) Then
                                    removeItem = True
                                End If
                            ' Any other comparison leaves removeItem False, so such clauses keep
                            ' the item.
                            Case Else
                        End Select
                    End If
                    If removeItem Then
                        ' Removes by item rather than by index. The counter i carries on downward
                        ' from its current value, which the descending walk keeps valid.
                        Me.Remove(item)
                        ' Stops testing clauses once the item is gone, so one item is never
                        ' removed twice.
                        Exit For
                    End If
                Next
            Next
            ' The returned list is this same collection, now shorter, so every other reference to
            ' it sees the removals.
            Return Me
        End Function

    End Class

End Namespace

Namespace TribunalContasDtos
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd")> _
    Public Class m3108S4277
        ''' <summary>
        ''' Holds 57 Decimal values, each in a private field behind a public property of the same
        ''' name without the Field suffix. XmlSerializer maps each public property to an element of
        ''' that name in the namespace given in the XmlType attribute. Because AnonymousType is
        ''' True, the class itself has no named XML type. Every field starts at 0, so a value never
        ''' set is written as 0, and an element missing on reading leaves 0. Under the Serializable
        ''' attribute, formatters that honour it store these private fields, so renaming a field
        ''' changes that stored form.
        ''' </summary>
        Private c2128Field As Decimal

        Private c2129Field As Decimal

        Private c2130Field As Decimal

        Private c2131Field As Decimal

        Private c2132Field As Decimal

        Private c2133Field As Decimal

        Private c2134Field As Decimal

        Private c2135Field As Decimal

        Private c2136Field As Decimal

        Private c2137Field As Decimal

        Private c2138Field As Decimal

        Private c2139Field As Decimal

        Private c2140Field As Decimal

        Private c2141Field As Decimal

        Private c2142Field As Decimal

        Private c2143Field As Decimal

        Private c2144Field As Decimal

        Private c2145Field As Decimal

        Private c2146Field As Decimal

        Private c2147Field As Decimal

        Private c2148Field As Decimal

        Private c2149Field As Decimal

        Private c2150Field As Decimal

        Private c2151Field As Decimal

        Private c2152Field As Decimal

        Private c2153Field As Decimal

        Private c2154Field As Decimal

        Private c2155Field As Decimal

        Private c2156Field As Decimal

        Private c2157Field As Decimal

        Private c2158Field As Decimal

        Private c2159Field As Decimal

        Private c2160Field As Decimal

        Private c2161Field As Decimal

        Private c2162Field As Decimal

        Private c2163Field As Decimal

        Private c2164Field As Decimal

        Private c2165Field As Decimal

        ''' <summary>
        ''' Names here do not follow numeric order: c2234 comes before c2167, c2238 before c1000132,
        ''' and c2217 sits between c2173 and c2175. XML element names come from the property names,
        ''' so renaming one to tidy the sequence changes the element it reads and writes.
        ''' </summary>
        Private c2234Field As Decimal

        Private c2167Field As Decimal

        Private c2238Field As Decimal

        Private c1000132Field As Decimal

        Private c2170Field As Decimal

        Private c2171Field As Decimal

        Private c2172Field As Decimal

        Private c2173Field As Decimal

        Private c2217Field As Decimal

        Private c2175Field As Decimal

        Private c2176Field As Decimal

        Private c2177Field As Decimal

        Private c2178Field As Decimal

        Private c2179Field As Decimal

        Private c2180Field As Decimal

        Private c2181Field As Decimal

        Private c2182Field As Decimal

        Private c2183Field As Decimal

        Private c2184Field As Decimal

        '''<remarks/>
        Public Property c2128() As Decimal
            Get
                ' The getter returns the stored field as is, and the setter stores any Decimal,
                ' including negatives and zero, with no range check. XmlSerializer goes through
                ' these accessors, so any logic added here would run on every serialize and
                ' deserialize.
                Return Me.c2128Field
            End Get
            Set(ByVal value As Decimal)
                ' XmlSerializer writes a Decimal through XmlConvert with invariant formatting, so
                ' 1234.5 appears as 1234.5 with a dot even when the thread culture uses a comma.
                ' Incoming text must use the same dot form.
                Me.c2128Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2129() As Decimal
            Get
                ' The class-level DebuggerStepThrough makes the debugger step over these accessors
                ' instead of into them. Stepping into a caller therefore does not stop on these
                ' lines.
                Return Me.c2129Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2129Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2130() As Decimal
            Get
                ' DesignerCategory set to "code" makes Visual Studio open this class in the code
                ' editor rather than a component designer.
                Return Me.c2130Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2130Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2131() As Decimal
            Get
                Return Me.c2131Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2131Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2132() As Decimal
            Get
                Return Me.c2132Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2132Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2133() As Decimal
            Get
                Return Me.c2133Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2133Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2134() As Decimal
            Get
                Return Me.c2134Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2134Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2135() As Decimal
            Get
                Return Me.c2135Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2135Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2136() As Decimal
            Get
                Return Me.c2136Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2136Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2137() As Decimal
            Get
                Return Me.c2137Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2137Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2138() As Decimal
            Get
                Return Me.c2138Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2138Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2139() As Decimal
            Get
                Return Me.c2139Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2139Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2140() As Decimal
            Get
                Return Me.c2140Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2140Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2141() As Decimal
            Get
                Return Me.c2141Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2141Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2142() As Decimal
            Get
                Return Me.c2142Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2142Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2143() As Decimal
            Get
                Return Me.c2143Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2143Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2144() As Decimal
            Get
                Return Me.c2144Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2144Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2145() As Decimal
            Get
                Return Me.c2145Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2145Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2146() As Decimal
            Get
                Return Me.c2146Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2146Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2147() As Decimal
            Get
                Return Me.c2147Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2147Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2148() As Decimal
            Get
                Return Me.c2148Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2148Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2149() As Decimal
            Get
                Return Me.c2149Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2149Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2150() As Decimal
            Get
                Return Me.c2150Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2150Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2151() As Decimal
            Get
                Return Me.c2151Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2151Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2152() As Decimal
            Get
                Return Me.c2152Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2152Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2153() As Decimal
            Get
                Return Me.c2153Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2153Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2154() As Decimal
            Get
                Return Me.c2154Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2154Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2155() As Decimal
            Get
                Return Me.c2155Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2155Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2156() As Decimal
            Get
                Return Me.c2156Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2156Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2157() As Decimal
            Get
                Return Me.c2157Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2157Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2158() As Decimal
            Get
                Return Me.c2158Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2158Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2159() As Decimal
            Get
                Return Me.c2159Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2159Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2160() As Decimal
            Get
                Return Me.c2160Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2160Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2161() As Decimal
            Get
                Return Me.c2161Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2161Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2162() As Decimal
            Get
                Return Me.c2162Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2162Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2163() As Decimal
            Get
                Return Me.c2163Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2163Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2164() As Decimal
            Get
                Return Me.c2164Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2164Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2165() As Decimal
            Get
                Return Me.c2165Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2165Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2234() As Decimal
            Get
                Return Me.c2234Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2234Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2167() As Decimal
            Get
                Return Me.c2167Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2167Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2238() As Decimal
            Get
                Return Me.c2238Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2238Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1000132() As Decimal
            Get
                ' Same accessor pattern as its neighbours, read and written as the element
                ' c1000132. Its value is an ordinary Decimal with no special handling.
                Return Me.c1000132Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1000132Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2170() As Decimal
            Get
                Return Me.c2170Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2170Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2171() As Decimal
            Get
                Return Me.c2171Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2171Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2172() As Decimal
            Get
                Return Me.c2172Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2172Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2173() As Decimal
            Get
                Return Me.c2173Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2173Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2217() As Decimal
            Get
                Return Me.c2217Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2217Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2175() As Decimal
            Get
                Return Me.c2175Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2175Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2176() As Decimal
            Get
                Return Me.c2176Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2176Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2177() As Decimal
            Get
                Return Me.c2177Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2177Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2178() As Decimal
            Get
                Return Me.c2178Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2178Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2179() As Decimal
            Get
                Return Me.c2179Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2179Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2180() As Decimal
            Get
                Return Me.c2180Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2180Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2181() As Decimal
            Get
                Return Me.c2181Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2181Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2182() As Decimal
            Get
                Return Me.c2182Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2182Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2183() As Decimal
            Get
                Return Me.c2183Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2183Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2184() As Decimal
            Get
                ' Last member of m3108S4277. A new value needs both a private field and a matching
                ' public read/write property, because XmlSerializer reads and writes only public
                ' members.
                Return Me.c2184Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2184Field = value
            End Set
        End Property
    End Class

End Namespace

Namespace TribunalContasDtos
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/XMLSchema.xsd", IsNullable:=False)> _
    Public Class m3109
        ''' <summary>
        ''' m3109 is the XML root: XmlRoot makes it the document element, and IsNullable False means
        ''' the root is never written as a nil element. It holds two sections, s4286 and s4287,
        ''' typed as two distinct classes that share the same 27 member names.
        ''' </summary>
        Private s4286Field As m3109S4286

        ''' <summary>
        ''' Both section fields start as Nothing. XmlSerializer omits a section left Nothing when
        ''' writing, and a section absent when reading leaves the property Nothing. Code reading
        ''' s4286 or s4287 should therefore test for Nothing before using its members.
        ''' </summary>
        Private s4287Field As m3109S4287

        '''<remarks/>
        Public Property s4286() As m3109S4286
            Get
                Return Me.s4286Field
            End Get
            Set(ByVal value As m3109S4286)
                ' Stores the reference it is given without copying, so the root and the caller
                ' share one section object and see each other's changes.
                Me.s4286Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property s4287() As m3109S4287
            Get
                ' Declared as m3109S4287, not m3109S4286, even though both classes have the same
                ' members. An object of one class cannot be assigned to the other's property, so
                ' moving values between sections means copying them one property at a time.
                Return Me.s4287Field
            End Get
            Set(ByVal value As m3109S4287)
                Me.s4287Field = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd")> _
    Public Class m3109S4286
        ''' <summary>
        ''' Twenty-seven Decimal values named from c1536 up to c2244, declared in non-numeric order.
        ''' m3109S4287 repeats exactly these names. A member added or renamed in one class and not
        ''' the other makes the two sections of m3109 read and write different elements.
        ''' </summary>
        Private c1536Field As Decimal

        Private c1537Field As Decimal

        Private c1613Field As Decimal

        Private c1614Field As Decimal

        Private c1615Field As Decimal

        Private c1616Field As Decimal

        Private c1617Field As Decimal

        Private c1618Field As Decimal

        Private c1538Field As Decimal

        Private c1539Field As Decimal

        Private c1540Field As Decimal

        Private c1541Field As Decimal

        Private c1619Field As Decimal

        Private c1620Field As Decimal

        Private c1621Field As Decimal

        Private c1622Field As Decimal

        Private c1623Field As Decimal

        Private c1543Field As Decimal

        Private c1544Field As Decimal

        Private c1625Field As Decimal

        Private c1626Field As Decimal

        ''' <summary>
        ''' c2244 and, three fields later, c2243 appear among c15xx and c16xx names. The property
        ''' names are what the XML element names come from, so they must stay exactly as declared.
        ''' </summary>
        Private c2244Field As Decimal

        Private c1545Field As Decimal

        Private c1546Field As Decimal

        Private c2243Field As Decimal

        Private c1548Field As Decimal

        Private c1628Field As Decimal

        '''<remarks/>
        Public Property c1536() As Decimal
            Get
                ' Same accessor pattern as m3108S4277: no validation and no conversion, and any
                ' Decimal is accepted and returned unchanged.
                Return Me.c1536Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1536Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1537() As Decimal
            Get
                Return Me.c1537Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1537Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1613() As Decimal
            Get
                Return Me.c1613Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1613Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1614() As Decimal
            Get
                Return Me.c1614Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1614Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1615() As Decimal
            Get
                Return Me.c1615Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1615Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1616() As Decimal
            Get
                Return Me.c1616Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1616Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1617() As Decimal
            Get
                Return Me.c1617Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1617Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1618() As Decimal
            Get
                Return Me.c1618Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1618Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1538() As Decimal
            Get
                Return Me.c1538Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1538Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1539() As Decimal
            Get
                Return Me.c1539Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1539Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1540() As Decimal
            Get
                Return Me.c1540Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1540Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1541() As Decimal
            Get
                Return Me.c1541Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1541Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1619() As Decimal
            Get
                Return Me.c1619Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1619Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1620() As Decimal
            Get
                Return Me.c1620Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1620Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1621() As Decimal
            Get
                Return Me.c1621Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1621Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1622() As Decimal
            Get
                Return Me.c1622Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1622Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1623() As Decimal
            Get
                Return Me.c1623Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1623Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1543() As Decimal
            Get
                Return Me.c1543Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1543Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1544() As Decimal
            Get
                Return Me.c1544Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1544Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1625() As Decimal
            Get
                Return Me.c1625Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1625Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1626() As Decimal
            Get
                Return Me.c1626Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1626Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2244() As Decimal
            Get
                Return Me.c2244Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2244Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1545() As Decimal
            Get
                Return Me.c1545Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1545Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1546() As Decimal
            Get
                Return Me.c1546Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1546Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2243() As Decimal
            Get
                Return Me.c2243Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2243Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1548() As Decimal
            Get
                Return Me.c1548Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1548Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1628() As Decimal
            Get
                ' Last member of m3109S4286. Any member added after it needs the same field,
                ' property and name in m3109S4287 to keep both sections alike.
                Return Me.c1628Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1628Field = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd")> _
    Public Class m3109S4287
        ''' <summary>
        ''' Member-for-member twin of m3109S4286, reached through m3109.s4287. Its fields also start
        ''' at 0, so a section read from XML that omits an element reports 0 for it, just as if the
        ''' element held an explicit 0.
        ''' </summary>
        Private c1536Field As Decimal

        Private c1537Field As Decimal

        Private c1613Field As Decimal

        Private c1614Field As Decimal

        Private c1615Field As Decimal

        Private c1616Field As Decimal

        Private c1617Field As Decimal

        Private c1618Field As Decimal

        Private c1538Field As Decimal

        Private c1539Field As Decimal

        Private c1540Field As Decimal

        Private c1541Field As Decimal

        Private c1619Field As Decimal

        Private c1620Field As Decimal

        Private c1621Field As Decimal

        Private c1622Field As Decimal

        Private c1623Field As Decimal

        Private c1543Field As Decimal

        Private c1544Field As Decimal

        Private c1625Field As Decimal

        Private c1626Field As Decimal

        Private c2244Field As Decimal

        Private c1545Field As Decimal

        Private c1546Field As Decimal

        Private c2243Field As Decimal

        Private c1548Field As Decimal

        Private c1628Field As Decimal

        '''<remarks/>
        Public Property c1536() As Decimal
            Get
                ' As in the other sections, the accessors only move the Decimal in and out.
                ' Rounding, scale and sign are kept exactly as the caller or the XML text supplied
                ' them.
                Return Me.c1536Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1536Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1537() As Decimal
            Get
                Return Me.c1537Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1537Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1613() As Decimal
            Get
                Return Me.c1613Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1613Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1614() As Decimal
            Get
                Return Me.c1614Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1614Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1615() As Decimal
            Get
                Return Me.c1615Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1615Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1616() As Decimal
            Get
                Return Me.c1616Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1616Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1617() As Decimal
            Get
                Return Me.c1617Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1617Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1618() As Decimal
            Get
                Return Me.c1618Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1618Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1538() As Decimal
            Get
                Return Me.c1538Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1538Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1539() As Decimal
            Get
                Return Me.c1539Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1539Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1540() As Decimal
            Get
                Return Me.c1540Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1540Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1541() As Decimal
            Get
                Return Me.c1541Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1541Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1619() As Decimal
            Get
                Return Me.c1619Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1619Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1620() As Decimal
            Get
                Return Me.c1620Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1620Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1621() As Decimal
            Get
                Return Me.c1621Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1621Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1622() As Decimal
            Get
                Return Me.c1622Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1622Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1623() As Decimal
            Get
                Return Me.c1623Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1623Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1543() As Decimal
            Get
                Return Me.c1543Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1543Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1544() As Decimal
            Get
                Return Me.c1544Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1544Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1625() As Decimal
            Get
                Return Me.c1625Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1625Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1626() As Decimal
            Get
                Return Me.c1626Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1626Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2244() As Decimal
            Get
                ' c2244 keeps the same name and position as in m3109S4286, so both sections carry
                ' it under the same element name.
                Return Me.c2244Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2244Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1545() As Decimal
            Get
                Return Me.c1545Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1545Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1546() As Decimal
            Get
                Return Me.c1546Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1546Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2243() As Decimal
            Get
                Return Me.c2243Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2243Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1548() As Decimal
            Get
                Return Me.c1548Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1548Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1628() As Decimal
            Get
                ' Last member of m3109S4287. Its element name c1628 matches the last member of
                ' m3109S4286, which keeps the two sections symmetrical.
                Return Me.c1628Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1628Field = value
            End Set
        End Property
    End Class

End Namespace
