' Stands in for the other product's service that turns a salary sheet into accounting postings; only the members its callers here use.
Imports InovarServices.DALDTOs

Namespace InovarServices.Pessoal

    Public Class ContasPessoalService

        ''' <summary>
        ''' Would build the accounting postings (the caller's DTOLancamentoContaPOC list) that
        ''' register the salary sheet. The rules that map the sheet's rubrics to accounts belong to
        ''' the staff program and are not in this repository, so the call fails rather than return
        ''' postings that were made up.
        ''' </summary>
        Public Function CreateLancamentoPOC_FolhasVencimentos_Registo(IDEscola As Integer, Folha As DTOFolhaVencimentos, DataPOC As Date) As Object
            Throw New NotSupportedException("Building the accounting postings of a salary sheet is not available in this stand-in.")
        End Function

    End Class

End Namespace
