' Holds one inventory commitment header and its list of nested Patrimonio lines, and links each
' line to the header through FK_CompromissosInventario when the object is built. The constructor
' stamps the header key onto every line in the list it receives and keeps that same list, so the
' caller's items are changed in place. Clone rebuilds the header with an empty list and then adds
' a Clone of each line. Lines can then be added to or removed from the copy's list without
' affecting the original list.
Imports MilaLia.Core.Extensions

Namespace DALDTOs
Public Class DTOCompromissoInventario

    Public Property PK_CompromissosInventario As Integer
    Public Property FK_Encargo As Integer
    Public Property EncargoDoSASE As Boolean
    Public Property AnoEconomico As Integer
    Public Property ClEconomica As String
    Public Property Atividade As Integer
    Public Property NifFornecedor As String
    Public Property NomeFornecedor As String
    Public Property DataRDF As Date

    Public Property LstPatrimonio As List(Of Patrimonio)

    ''' <summary>
    ''' Parameter order differs from property order: the supplier NIF and name come before Atividade
    ''' and ClEcon, so positional callers must follow this signature.
    ''' </summary>
    Public Sub New(PK_CompromissosInventario As Integer, IdEncargo As Integer, EncDoSASE As Boolean, AnoEconomico As Integer, NifFor As String, NomeForn As String, Atividade As Integer, ClEcon As String, DataRDF As Date, LstPatrimonio As List(Of Patrimonio))
        Me.FK_Encargo = IdEncargo
        Me.PK_CompromissosInventario = PK_CompromissosInventario
        Me.EncargoDoSASE = EncDoSASE
        Me.AnoEconomico = AnoEconomico
        Me.ClEconomica = ClEcon
        Me.Atividade = Atividade
        Me.NifFornecedor = NifFor
        Me.NomeFornecedor = NomeForn
        Me.DataRDF = DataRDF
        ' A Nothing list is accepted and stored as Nothing. A later Clone call would then fail in
        ' its For Each, so Clone needs a non-null list.
        If LstPatrimonio IsNot Nothing Then
            For Each item As Patrimonio In LstPatrimonio
                item.FK_CompromissosInventario = Me.PK_CompromissosInventario
            Next
        End If
        Me.LstPatrimonio = LstPatrimonio
    End Sub

    Public Function Clone() As DTOCompromissoInventario
        ' Passing a new empty list means the constructor's FK loop has nothing to stamp. The lines
        ' are added afterwards by the loop below.
        Dim copia As New DTOCompromissoInventario(Me.PK_CompromissosInventario, Me.FK_Encargo, Me.EncargoDoSASE, Me.AnoEconomico, Me.NifFornecedor, Me.NomeFornecedor, Me.Atividade, Me.ClEconomica, Me.DataRDF, New List(Of Patrimonio))
        For Each item As Patrimonio In Me.LstPatrimonio
            copia.LstPatrimonio.Add(item.Clone)
        Next
        Return copia
    End Function

    Public Class Patrimonio

        Public Property FK_EncargoProduto As Integer
        Public Property NumInv As Integer
        Public Property ClPatrimonial As String

        Public Property FK_CompromissosInventario As Integer 'FK dos Compromissos
        Public Property FkInv As Integer 'Este campo e para saber o ID de quando se comprou para saber o preco

        Public Property NomeProduto As String 'Este campo e para saber o Nome do Produto comprado para apresentar no GRID
        Public Property PrecoSIva As Double 'Este campo e para saber o preco do Produto comprado para apresentar no GRID
        Public Property Qt As Double
        Public Property ValorIva As Double

        Public Sub New(FK_CompromissosInventario As Integer, FK_EncargoProduto As Integer, NumInv As Integer, ClPatrimonial As String, FkInv As Integer, NomeProd As String, PrSemIva As Double, Qt As Double, ValorIva As Double)
            Me.FK_CompromissosInventario = FK_CompromissosInventario
            Me.FK_EncargoProduto = FK_EncargoProduto
            Me.NumInv = NumInv
            Me.ClPatrimonial = ClPatrimonial
            Me.FkInv = FkInv
            Me.NomeProduto = NomeProd
            Me.PrecoSIva = PrSemIva
            Me.Qt = Qt
            Me.ValorIva = ValorIva
        End Sub

        Public Function Clone() As Patrimonio
            Return Me.DeepClone
        End Function


    End Class


End Class
End Namespace
