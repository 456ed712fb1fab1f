SELECT G_GuiaRepSaldos.PK_GuiaRepSaldos AS PKGuia
FROM G_GuiaRepSaldos
WHERE G_GuiaRepSaldos.AnoEconomico = {0} AND G_GuiaRepSaldos.PK_GuiaRepSaldos IN {2} AND G_GuiaRepSaldos.DeletedOn IS NULL
