' Stores and reads the print positions for the state revenue form. Each field has an X/Y pair, and
' there are also seven column values and fifteen row values. SaveConfigReceitaDoEstado copies a
' DTO onto the record loaded by its PK_Config. GetConfigReceitaDoEstado returns the first stored
' row, or a default DTO when the table is empty. Reset saves a freshly constructed DTO over an
' existing key, so the stored positions become the constructor's defaults.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs


Namespace DAL
Public Class ConfigsImpressoesService


    ''' <summary>
    ''' Every column is overwritten from the DTO, so any position left unset in d is saved as
    ''' whatever the DTO holds.
    ''' </summary>
    Public Function SaveConfigReceitaDoEstado(d As DTOPosicoesImpressaoReceitaDoEstado, LogUtilizadorIP As String) As DTOPosicoesImpressaoReceitaDoEstado
        Dim DAL As New G_ConfigImpressaoReceitaEstado(d.PK_Config)
        DAL.A_X = d.AlineaA.X
        DAL.A_Y = d.AlineaA.Y
        DAL.B_X = d.AlineaB.X
        DAL.B_Y = d.AlineaB.Y

        DAL.D_X = d.AlineaD.X
        DAL.D_Y = d.AlineaD.Y

        DAL.MinisterioX = d.Ministerio.X
        DAL.MinisterioY = d.Ministerio.Y
        ' MinisterioFemMas is stored in the Genero columns. GetConfigReceitaDoEstado reads them
        ' back as the second constructor argument.
        DAL.GeneroX = d.MinisterioFemMas.X
        DAL.GeneroY = d.MinisterioFemMas.Y

        DAL.NumerioGuiaX = d.NumeroGuia.X
        DAL.NumerioGuiaY = d.NumeroGuia.Y

        DAL.AnoEconomicoX = d.AnoEco.X
        DAL.AnoEconomicoY = d.AnoEco.Y

        DAL.AnoX = d.Ano.X
        DAL.AnoY = d.Ano.Y

        DAL.MesX = d.Mes.X
        DAL.MesY = d.Mes.Y

        DAL.DiaX = d.Dia.X
        DAL.DiaY = d.Dia.Y

        DAL.CofreX = d.Cofre.X
        DAL.CofreY = d.Cofre.Y

        DAL.ConselhoX = d.Conselho.X
        DAL.ConselhoY = d.Conselho.Y

        DAL.FuncionarioX = d.Funcionario.X
        DAL.FuncionarioY = d.Funcionario.Y

        DAL.TesourariaX = d.Tesouraria.X
        DAL.TesourariaY = d.Tesouraria.Y

        DAL.ValorEstensoX = d.ValorEstenso.X
        DAL.ValorEstensoY = d.ValorEstenso.Y

        DAL.ValorNumerioX = d.ValorNumerio.X
        DAL.ValorNumerioY = d.ValorNumerio.Y

        DAL.Col1 = d.Col1
        DAL.Col2 = d.Col2
        DAL.Col3 = d.Col3
        DAL.Col4 = d.Col4
        DAL.Col5 = d.Col5
        DAL.Col6 = d.Col6
        DAL.Col7 = d.Col7

        DAL.Row1 = d.Row1
        DAL.Row2 = d.Row2
        DAL.Row3 = d.Row3
        DAL.Row4 = d.Row4
        DAL.Row5 = d.Row5
        DAL.Row6 = d.Row6
        DAL.Row7 = d.Row7
        DAL.Row8 = d.Row8
        DAL.Row9 = d.Row9
        DAL.Row10 = d.Row10
        DAL.Row11 = d.Row11
        DAL.Row12 = d.Row12
        DAL.Row13 = d.Row13
        DAL.Row14 = d.Row14
        DAL.Row15 = d.Row15
        DAL.Save(LogUtilizadorIP)

        ' The key is written back so that a DTO for a newly created record carries its assigned
        ' key. The same instance is returned.
        d.PK_Config = DAL.PK_ConfigImpressaoReceitaEstado
        Return d
    End Function

    Public Function GetConfigReceitaDoEstado() As DTOPosicoesImpressaoReceitaDoEstado
        Dim DALlist As G_ConfigImpressaoReceitaEstadoCollection =
            DB.Select.From(G_ConfigImpressaoReceitaEstado.Schema).ExecuteAsCollection(Of G_ConfigImpressaoReceitaEstadoCollection)

        ' An empty table yields a parameterless DTO rather than Nothing, so callers always receive
        ' an object.
        If DALlist.Count = 0 Then
            Return New DTOPosicoesImpressaoReceitaDoEstado()
        End If

        ' Only the first row is used, and any further rows are ignored.
        Dim dal As G_ConfigImpressaoReceitaEstado = DALlist(0)

        ' The arguments are positional, and their order differs from the assignment order in
        ' SaveConfigReceitaDoEstado. A new field must be placed to match the constructor's
        ' parameter order.
        Dim DTO As New DTOPosicoesImpressaoReceitaDoEstado(
                    dal.PK_ConfigImpressaoReceitaEstado,
                    New PosicaoDuasDimencoes(dal.GeneroX, dal.GeneroY),
                    New PosicaoDuasDimencoes(dal.MinisterioX, dal.MinisterioY),
                    New PosicaoDuasDimencoes(dal.A_X, dal.A_Y),
                    New PosicaoDuasDimencoes(dal.B_X, dal.B_Y),
                    New PosicaoDuasDimencoes(dal.D_X, dal.D_Y),
                    New PosicaoDuasDimencoes(dal.AnoEconomicoX, dal.AnoEconomicoY),
                    New PosicaoDuasDimencoes(dal.AnoX, dal.AnoY),
                    New PosicaoDuasDimencoes(dal.DiaX, dal.DiaY),
                    New PosicaoDuasDimencoes(dal.MesX, dal.MesY),
                    New PosicaoDuasDimencoes(dal.FuncionarioX, dal.FuncionarioY),
                    New PosicaoDuasDimencoes(dal.TesourariaX, dal.TesourariaY),
                    New PosicaoDuasDimencoes(dal.ValorNumerioX, dal.ValorNumerioY),
                    New PosicaoDuasDimencoes(dal.ValorEstensoX, dal.ValorEstensoY),
                    New PosicaoDuasDimencoes(dal.NumerioGuiaX, dal.NumerioGuiaY),
                    New PosicaoDuasDimencoes(dal.CofreX, dal.CofreY),
                    New PosicaoDuasDimencoes(dal.ConselhoX, dal.ConselhoY),
                    dal.Col1, dal.Col2, dal.Col3, dal.Col4, dal.Col5, dal.Col6, dal.Col7,
                    dal.Row1, dal.Row2, dal.Row3, dal.Row4, dal.Row5, dal.Row6, dal.Row7, dal.Row8, dal.Row9, dal.Row10, dal.Row11, dal.Row12, dal.Row13, dal.Row14, dal.Row15)
        Return DTO
    End Function

    ''' <summary>
    ''' Passing the existing key makes the save update that row with default values rather than
    ''' insert a new one.
    ''' </summary>
    Public Function Reset(PK_Config As Integer, LogUtilizadorIP As String) As DTOPosicoesImpressaoReceitaDoEstado
        Dim DTO As New DTOPosicoesImpressaoReceitaDoEstado
        DTO.PK_Config = PK_Config

        Return SaveConfigReceitaDoEstado(DTO, LogUtilizadorIP)
    End Function
End Class
End Namespace
