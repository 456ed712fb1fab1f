' Adds an Ordem column to D_TipoRelacaoNecessidades and assigns display orders 1 to 10 by
' CodigoInterno. It also makes sure the type with CodigoInterno 10 exists and is placed third. The
' check for code 10 is made once, before any write. If that row exists, its update is included in
' the batch and the method stops afterwards. If it does not, the batch runs without it and the row
' is then inserted with Ordem 3. Either way, the order ends up as codes 1, 2, 10, 3, 4 … 9.
Option Explicit On

Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Friend Class Cont_2012392
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.392"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim sSQL As String

        ' The column has to exist before the UPDATE batch below sets Ordem.
        CriaCampo("Ordem", "D_TipoRelacaoNecessidades", "INT", Nothing)


        ' The result is read once and used twice: to decide whether to include the update for code
        ' 10, and whether to insert that row.
        sSQL = "SELECT TOP 1 CodigoInterno FROM D_TipoRelacaoNecessidades WHERE CodigoInterno=10"

        Dim dt As DataTable = SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

        Dim lst As New List(Of String)

        lst.Add("UPDATE D_TipoRelacaoNecessidades SET Ordem=1,ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoInterno=1")
        lst.Add("UPDATE D_TipoRelacaoNecessidades SET Ordem=2,ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoInterno=2")
        ' When the row for code 10 is missing, this update is left out, since it would match
        ' nothing. The insert below sets the same Ordem of 3.
        If dt.Rows.Count > 0 Then
            lst.Add("UPDATE D_TipoRelacaoNecessidades SET Ordem=3,ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoInterno=10")
        End If

        lst.Add("UPDATE D_TipoRelacaoNecessidades SET Ordem=4,ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoInterno=3")
        lst.Add("UPDATE D_TipoRelacaoNecessidades SET Ordem=5,ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoInterno=4")
        lst.Add("UPDATE D_TipoRelacaoNecessidades SET Ordem=6,ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoInterno=5")
        lst.Add("UPDATE D_TipoRelacaoNecessidades SET Ordem=7,ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoInterno=6")
        lst.Add("UPDATE D_TipoRelacaoNecessidades SET Ordem=8,ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoInterno=7")
        lst.Add("UPDATE D_TipoRelacaoNecessidades SET Ordem=9,ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoInterno=8")
        lst.Add("UPDATE D_TipoRelacaoNecessidades SET Ordem=10,ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE CodigoInterno=9")


        ' Joins the UPDATEs into one batch separated by semicolons, sent in a single call.
        sSQL = String.Join("; ", lst)

        SQL.X(Contabilidade, sSQL, SQL.EmptyParam)

        If dt.Rows.Count > 0 Then Exit Sub 'se datatable tiver rows (registo para CodigoInterno = 10) faz exit sub
        'So executa insert se datatable nao tiver rows (registo para CodigoInterno = 10)

        sSQL = "INSERT INTO D_TipoRelacaoNecessidades (CodigoInterno,DescricaoTipo,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy,Ordem) "
        ' FormatWith fills {0} with the description and {1} with _LogVersao. {1} appears twice, so
        ' CreatedBy and ModifiedBy get the same text.
        sSQL &= "VALUES (10,'{0}',GETDATE(),'{1}',GETDATE(),'{1}',3)"
        sSQL = sSQL.FormatWith("Consulta prévia nos termos do artigo 27-Aº, 112º e 113º do CCP anexo ao DL 18/2008, de 29/01 com as respetivas alterações", _LogVersao)
        SQL.X(Contabilidade, sSQL, SQL.EmptyParam)

    End Sub


    Public Overrides Function Version() As String

        Return "2012.392"

    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return #3/20/2019 10:05:00 AM#
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
