' Stands in for the other product's SASE sectors service; only the members its callers here use.
Imports InovarServices.DALDTOsSASE

Namespace InovarServices.SASE

    Public Class SetoresService

        Private Shared Function Sectores(SoActivos As Boolean) As DataTable
            Return Tabela(Ase, "SELECT * FROM D_Sector" & If(SoActivos, " WHERE ISNULL(Activo, 1) = 1", "") & " ORDER BY DescricaoSector")
        End Function

        ''' <summary>The sectors with their group.</summary>
        Public Function GetSectores(SoActivos As Boolean) As List(Of DTOSectorComGrupo)
            Return (From r As DataRow In Sectores(SoActivos).Rows
                    Select New DTOSectorComGrupo With {.PK_Sector = Valor(Of Integer)(r, "Pk_Sector"), .Nome_Sector = Valor(Of String)(r, "DescricaoSector"),
                                                       .Sigla_Sector = Valor(Of String)(r, "AbreviaturaSector"), .Grupo_Sector = Valor(Of String)(r, "GrupoSector")}).ToList()
        End Function

        ''' <summary>The abbreviation of each sector, by sector key.</summary>
        Public Function GetDicionarioIDSectorSiglaSector(SoActivos As Boolean) As Dictionary(Of Integer, String)
            Return GetSectores(SoActivos).ToDictionary(Function(x) x.PK_Sector, Function(y) y.Sigla_Sector)
        End Function

        ''' <summary>The keys of the sectors of the group.</summary>
        Public Function GetIDSectoresPeloGrupo(Grupo As String) As List(Of Integer)
            Return (From r As DataRow In Tabela(Ase, "SELECT Pk_Sector FROM D_Sector WHERE GrupoSector = @Grupo", "@Grupo", Grupo).Rows Select Valor(Of Integer)(r, "Pk_Sector")).ToList()
        End Function

        ''' <summary>
        ''' Gives the new year the sector availability rows the previous year had and the new one
        ''' lacks; with SoDisponiveis only those that were available.
        ''' </summary>
        Public Sub CriaNovosSetoresEmFalta(AnoAnterior As Integer, NovoAno As Integer, SoDisponiveis As Boolean, UtilizadorLOG As String)
            Executar(Ase, "INSERT INTO D_DisponibilidadeSectorAnoEconomico (Fk_Sector, AnoEconomico, Disponivel, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                     "SELECT A.Fk_Sector, @NovoAno, A.Disponivel, GETDATE(), @Utilizador, GETDATE(), @Utilizador FROM D_DisponibilidadeSectorAnoEconomico AS A " &
                     "WHERE A.AnoEconomico = @AnoAnterior AND (@SoDisponiveis = 0 OR A.Disponivel = 1) " &
                     "AND NOT EXISTS (SELECT 1 FROM D_DisponibilidadeSectorAnoEconomico AS N WHERE N.AnoEconomico = @NovoAno AND N.Fk_Sector = A.Fk_Sector)",
                     "@NovoAno", NovoAno, "@AnoAnterior", AnoAnterior, "@SoDisponiveis", SoDisponiveis, "@Utilizador", UtilizadorLOG)
        End Sub

    End Class

End Namespace
