' Stands in for the missing TipoLancamentoNota: the temporary entry number given to MapeadorLancamentosPoc.LancarDebito/LancarCredito.
Namespace DAL
    ''' <summary>
    ''' Normal is the default NumeroLancamento (-1) of LancarDebito/LancarCredito; the packer groups the
    ''' entries of each negative number together.
    ''' </summary>
    Public Enum TipoLancamentoNota As Integer
        Normal = -1
        GastoProcessamento = -2
    End Enum
End Namespace
