Imports InovarDAL
Imports System.Data.Common
Imports SubSonic
Imports SubSonic.Sugar
Imports MilaLia.Core

''' <summary>
''' Update 2012.184 adjusts one existing economic classification and adds lettered sub-codes with
''' their alínea and subalínea.
''' </summary>
Class Cont_2012184
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Runs this update's data steps in order: first the one change to an existing classification,
    ''' then every new row. The pkEscola value is not read by any of the calls in the body.
    ''' </summary>
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)


        ' Existing 02.02.10C is given alínea C0 and subalínea 00, the same letter-plus-0 pattern
        ' used by the records created below.
        DAL.ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("02", "02", "10C", "Transportes - Pessoal", "C0", "00")

        ' The first three arguments joined with dots give the code in the fourth, so "02", "02",
        ' "13A" gives 02.02.13A. The alínea is the code's suffix letter plus 0, so 13A gets A0 and
        ' 13B gets B0, and the subalínea is 00 unless a row needs a split.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "13A", "02.02.13A", "Transportes - Exames", "A0", "00", "")
        ' Second lettered sub-code under the same parent as the line above: 13B follows 13A, so it
        ' gets alínea B0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "13B", "02.02.13B", "Transportes - Outros", "B0", "00", "")
        ' The second argument changes to "01", so this row is 02.01.17A. It does not clash with
        ' the 02.02.17A created further down, because the two codes differ in their middle part.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "17A", "02.01.17A", "Ferramentas e Utensílios", "A0", "00", "")
        ' Starts a run of five sub-codes, 20A to 20E. Their alíneas go A0 to E0, one per letter.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20A", "02.01.20A", "Material de Educação, cultura e recreio - Laboratórios", "A0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20B", "02.01.20B", "Material de Educação, cultura e recreio - Livros Biblioteca", "B0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20C", "02.01.20C", "Material de Educação, cultura e recreio - Outros Biblioteca", "C0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20D", "02.01.20D", "Material de Educação, cultura e recreio - Desporto e Lazer", "D0", "00", "")
        ' Last of the 20A–20E run. E gives alínea E0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20E", "02.01.20E", "Material de Educação, cultura e recreio - Outros", "E0", "00", "")
        ' 02A to 02C under 02.01 repeat the pattern with letters A, B and C.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "02A", "02.01.02A", "Combustiveis e lubrificantes - Viaturas", "A0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "02B", "02.01.02B", "Combustiveis e lubrificantes - Máquinas", "B0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "02C", "02.01.02C", "Combustiveis e lubrificantes - Outros", "C0", "00", "")
        ' This group uses only letters A and E.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "01A", "02.02.01A", "Encargos das instalações - Água", "A0", "00", "")
        ' The alínea follows the letter, not the row's position: 01E is the second row of its
        ' group but gets E0, not B0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "01E", "02.02.01E", "Encargos das instalações - Eletricidade", "E0", "00", "")
        ' 08A and 08B form a two-row group under 02.01 with alíneas A0 and B0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "08A", "02.01.08A", "Material de escritório", "A0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "08B", "02.01.08B", "Material de escritório - Consumiveis", "B0", "00", "")
        ' 02.02.20P is the exception to the pattern: its alínea is PE, not P0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "20P", "02.02.20P", "Outros trabalhos especializados - Parque Escolar", "PE", "00", "")
        ' Starts the 03A–03E group under 02.02. The alíneas run A0 to E0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "03A", "02.02.03A", "Conservação de bens - Edifícios", "A0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "03B", "02.02.03B", "Conservação de bens - Equip. Básico", "B0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "03C", "02.02.03C", "Conservação de bens - Viaturas", "C0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "03D", "02.02.03D", "Conservação de bens - Equip. Administrativo", "D0", "00", "")
        ' Closes the 03 group. E gives E0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "03E", "02.02.03E", "Conservação de bens - Outros", "E0", "00", "")
        ' 17A to 17F under 02.02 is the longest run here: six rows with alíneas A0 to F0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17A", "02.02.17A", "Publicidade - Da Entidade", "A0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17B", "02.02.17B", "Publicidade - De Cursos", "B0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17C", "02.02.17C", "Publicidade - Concursos Pes. Doc.", "C0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17D", "02.02.17D", "Publicidade - Concursos Pes. NDoc.", "D0", "00", "")
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17E", "02.02.17E", "Publicidade - Concursos Aquis. Bens e Serviços", "E0", "00", "")
        ' F is the last letter of the 17 group, so the alínea is F0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "17F", "02.02.17F", "Publicidade - Outros", "F0", "00", "")
        ' 25B is created without a 25A in this update. Its alínea is still B0, taken from its own
        ' letter.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "25B", "02.02.25B", "Outros serviços - Diversos", "B0", "00", "")
        ' The first argument changes to "07", moving to the 07.01 branch. The code string becomes
        ' 07.01.09A.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "09A", "07.01.09A", "Equipamento administrativo - Escritório", "A0", "00", "")
        ' Pairs with 09A above. B gives B0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "09B", "07.01.09B", "Equipamento administrativo - Outro", "B0", "00", "")
        ' The 10 group under 07.01 skips letter C. Its rows are A, B, D, E, F, G and R.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10A", "07.01.10A", "Equipamento básico - Equip. e mobiliário de ensino", "A0", "00", "")
        ' 10B with alínea B0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10B", "07.01.10B", "Equipamento básico - Biblioteca", "B0", "00", "")
        ' The skipped C does not shift this row: D still gets D0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10D", "07.01.10D", "Equipamento básico - Desporto e Lazer", "D0", "00", "")
        ' 07.01.10E appears twice. The two rows have the same alínea, E0, and differ only in
        ' description and subalínea, A0 and B0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10E", "07.01.10E", "Equipamento básico - Alojamento", "E0", "A0", "")
        ' Second row for 07.01.10E. It is told apart from the row above only by its subalínea, B0,
        ' and its description.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10E", "07.01.10E", "Equipamento básico - Alimentação", "E0", "B0", "")
        ' After the split 10E rows, the subalínea goes back to 00.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10F", "07.01.10F", "Equipamento básico - Ferramentas e Utensílios", "F0", "00", "")
        ' G gives G0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10G", "07.01.10G", "Equipamento básico - Equipamento Agricola", "G0", "00", "")
        ' R jumps past the letters between G and R, but the rule still holds: R gives R0.
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "10R", "07.01.10R", "Equipamento básico - Reprografia", "R0", "00", "")

    End Sub


#Region "IUpdateBD"
    ''' <summary>
    ''' Gives this update's identifier. It is the class name's digits with a dot after the first
    ''' four, matching the "Update 2012.184" in the summary.
    ''' </summary>
    Public Overrides Function Version() As String
        ' Kept as a fixed literal string. Any code that compares versions sees exactly this text.
        Return "2012.184"
    End Function

    ''' <summary>
    ''' Exposes a creation timestamp for this update through the IUpdateBD interface.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' Builds the value from constants instead of reading the clock, so every call returns
            ' the same Date.
            Return New Date(2016, 12, 31, 12, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' Entry point required by IUpdateBD. It does no work of its own and passes the school key on
    ''' unchanged.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Hands control to MotherRun from the base class. The steps specific to this update are in
        ' the overridden ChildRun.
        Me.MotherRun(pkEscola)
    End Sub

#End Region

End Class
