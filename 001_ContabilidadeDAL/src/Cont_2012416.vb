' Update step 2012.416 renames four 2019 state-revenue headings. ChildRun reads the matching
' D_ReceitasEstado rows, ordered by rubrica, and maps each rubrica code to a short description.
' For each match it sets Abreviatura on that D_ReceitasEstado row and Descricao on the
' D_RubricasOrcamentais rows whose FK_ReceitaEstado points to it. Both writes stamp ModifiedBY
' with _LogVersao. Run forwards pkEscola to the inherited MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Class Cont_2012416
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.416"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim StrSql As String = "select * from d_receitasestado where AnoEconomico=2019 and (rubrica in ('06.08.01.M1.00','06.08.01.M2.00','06.08.01.M3.00','06.08.01.MS.00'))" +
            " order by rubrica"

        Dim DtRubricas As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        For Each rowRubrica As DataRow In DtRubricas.Rows

            ' DataRows.Try falls back to "" or 0 when the field cannot be read. A Rubrica of ""
            ' matches no case below, so that row is skipped.
            Dim Rubrica As String = DataRows.Try(rowRubrica, "Rubrica", "")
            Dim PkReceitaEstado As Integer = DataRows.Try(rowRubrica, "PK_ReceitaEstado", 0)
            Dim NovaDescricao As String = ""

            Select Case Rubrica
                Case "06.08.01.M1.00"
                    NovaDescricao = "Manuais 1º ciclo"

                Case "06.08.01.M2.00"
                    NovaDescricao = "Manuais 2º ciclo"

                Case "06.08.01.M3.00"
                    NovaDescricao = "Manuais 3º ciclo"

                Case "06.08.01.MS.00"
                    NovaDescricao = "Manuais Sec."


            End Select
            ' Only the four codes in the query's IN list set NovaDescricao. Any other value leaves
            ' it empty, and nothing is written for that row.
            If (NovaDescricao <> "") Then
                'O update é feito quando as Rubricas existem
                StrSql = "UPDATE D_ReceitasEstado SET Abreviatura = '" & NovaDescricao & "', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_ReceitaEstado = " & PkReceitaEstado & "); "
                ' The second statement is appended after the semicolon, so both updates go to the
                ' database in the single SQL.X call below.
                StrSql += "UPDATE  D_RubricasOrcamentais SET Descricao = '" & NovaDescricao & "', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (FK_ReceitaEstado = " & PkReceitaEstado & ")"

                SQL.X(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
            End If

        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.416"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 07, 20, 11, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
