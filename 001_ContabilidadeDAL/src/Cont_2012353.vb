' Links negative extra-budget charges of 2018 for school 1 to the charge that has the opposite
' amount and the same NumExtraO. ChildRun reads the unlinked negative rows once. For each one it
' queries the candidate matches and writes the chosen match's key into the negative row's
' FK_EncargoEstornado. A HashSet kept across the loop stops one matching row from being claimed by
' two negatives.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper

Class Cont_2012353
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.353"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Outer set: flagged ExtraOrcamental, total below zero and FK_EncargoEstornado still 0.
        Dim query As String = "SELECT PK_Encargo, ValorTotalComIva, NumExtraO "
        query += "FROM M_Encargo "
        query += "WHERE (AnoEconomico = 2018) AND (FK_Escola = 1) AND (ISNULL(ExtraOrcamental,0) <> 0) AND (ValorTotalComIva < 0) AND (FK_EncargoEstornado = 0)"
        Dim dtP = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        Dim usados As New System.Collections.Generic.HashSet(Of Integer)

        For Each row As DataRow In dtP.Rows

            Dim pkEncho As Integer = row.Try("PK_Encargo", 0)
            Dim numExtraO As Integer = row.Try("NumExtraO", 0)
            ' Flips the sign to get the amount to search for, so -120.5 becomes 120.5. Joining a
            ' Double into a string uses the current culture, so Replace turns a decimal comma
            ' ('120,5') into the dot SQL expects.
            Dim valorNegativo As Double = -1 * row.Try("ValorTotalComIva", 0.0)

            query = "SELECT PK_Encargo "
            query += "FROM M_Encargo "
            query += "WHERE (AnoEconomico = 2018) AND (FK_Escola = 1) AND (ISNULL(ExtraOrcamental,0) <> 0) AND (ValorTotalComIva = " & Replace(valorNegativo, ",", ".") & ") AND (FK_EncargoEstornado = 0) AND (NumExtraO = " & numExtraO & ") "
            ' GROUP BY returns each candidate key once.
            query += "GROUP BY PK_Encargo "
            Dim dtPS = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

            If dtPS.Rows.Count > 0 Then

                ' When several rows match, the first not yet linked in this run is used. Only the
                ' negative row is updated here.
                Dim pkNeg As Integer = 0
                ' The matched row itself is never updated, so its FK_EncargoEstornado stays 0 and
                ' the query returns it again for the next negative of equal amount and NumExtraO.
                ' Only usados prevents that reuse.
                For Each rowPS As DataRow In dtPS.Rows
                    Dim pkCand As Integer = rowPS.Try("PK_Encargo", 0)
                    If Not usados.Contains(pkCand) Then
                        pkNeg = pkCand
                        Exit For
                    End If
                Next

                ' pkNeg stays 0 when every candidate is already taken, and the negative row is
                ' then left unlinked.
                If pkNeg <> 0 Then
                    usados.Add(pkNeg)
                    query = "UPDATE M_Encargo SET FK_EncargoEstornado = " & pkNeg & ", ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_Encargo = " & pkEncho & ") "
                    SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
                End If

            End If

        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.353"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 8, 28, 17, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
