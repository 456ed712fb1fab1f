' Adds two shared helpers that write a whole row from individual column arguments. Insert builds a
' new record and saves it; Update builds a record carrying an existing key and saves it as a
' change. Both pass the current user's name to Save, taken from the web request when one is active
' and from the thread principal otherwise.
Imports System.Web

Namespace DALContab

    ''' <summary>
    ''' Controller class for dbo.D_ExpIGEEFE_RecBancariaLinhas
    ''' </summary>
    Partial Public Class D_ExpIGEEFE_RecBancariaLinhas

        ''' <summary>
        ''' Insere um novo registo na base de dados
        ''' </summary>
        Public Shared Sub Insert(ByVal varFk_ExpIGEEFE_RecBancaria As Integer, ByVal varDescricaoBanco As String, ByVal varIBAN As String, ByVal varBICSWIFT As String, ByVal varSaldoBancario As Double, ByVal varOPTransitoAdicionar As Double, ByVal varOPTransitoSubtrair As Double, ByVal varSaldoContabilistico As Double, ByVal varComissoes As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' The parameterless constructor marks the record new, so Save inserts it; the
            ' auto-increment key is left unset. Every numeric and date column receives a concrete
            ' value, so this method never stores those as null.
            Dim item As New D_ExpIGEEFE_RecBancariaLinhas()

            item.Fk_ExpIGEEFE_RecBancaria = varFk_ExpIGEEFE_RecBancaria
            item.DescricaoBanco = varDescricaoBanco
            item.IBAN = varIBAN
            item.BICSWIFT = varBICSWIFT
            item.SaldoBancario = varSaldoBancario
            item.OPTransitoAdicionar = varOPTransitoAdicionar
            item.OPTransitoSubtrair = varOPTransitoSubtrair
            item.SaldoContabilistico = varSaldoContabilistico
            item.Comissoes = varComissoes
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' HttpContext.Current is Nothing outside an ASP.NET request, so the thread principal's
            ' name is used there instead.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Atualiza um registo na base de dados
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ExpIGEEFE_RecBancariaLinhas As Integer, ByVal varFk_ExpIGEEFE_RecBancaria As Integer, ByVal varDescricaoBanco As String, ByVal varIBAN As String, ByVal varBICSWIFT As String, ByVal varSaldoBancario As Double, ByVal varOPTransitoAdicionar As Double, ByVal varOPTransitoSubtrair As Double, ByVal varSaldoContabilistico As Double, ByVal varComissoes As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' No stored row is loaded; the record is rebuilt solely from the arguments, so callers
            ' must pass current values for the columns they do not mean to change.
            Dim item As New D_ExpIGEEFE_RecBancariaLinhas()

            item.PK_ExpIGEEFE_RecBancariaLinhas = varPK_ExpIGEEFE_RecBancariaLinhas
            item.Fk_ExpIGEEFE_RecBancaria = varFk_ExpIGEEFE_RecBancaria
            item.DescricaoBanco = varDescricaoBanco
            item.IBAN = varIBAN
            item.BICSWIFT = varBICSWIFT
            item.SaldoBancario = varSaldoBancario
            item.OPTransitoAdicionar = varOPTransitoAdicionar
            item.OPTransitoSubtrair = varOPTransitoSubtrair
            item.SaldoContabilistico = varSaldoContabilistico
            item.Comissoes = varComissoes
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Clearing IsNew makes Save update the row identified by
            ' PK_ExpIGEEFE_RecBancariaLinhas instead of inserting a new one.
            item.IsNew = False

            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

    End Class

End Namespace
