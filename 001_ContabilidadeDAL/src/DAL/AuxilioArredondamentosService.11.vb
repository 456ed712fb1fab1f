Imports ContabilidadeDAL.DALDTOs
Imports InovarDal.Framework
Imports GalmelioDataFramework.Framework
Imports GalmelioDataFramework.GalmelioDTO
Imports GalmelioDTO


Imports InovarServices.Framework

Namespace DAL
    Partial Public Class AuxilioArredondamentosService


        ''' <summary>
        ''' Members take implicit values 0 to 6 by position, so reordering changes their numeric
        ''' values.
        ''' </summary>
        Public Enum TipoRegisto
            Compromisso
            Vencimento
            Amortizacao
            Abates
            SaldosIniciais
            EncerramentoAnalitica
            Novo
        End Enum



    End Class



End Namespace
