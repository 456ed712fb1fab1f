Imports Xunit
Imports ContabilidadeDAL.DAL

Public Class UtilServiceTests

    <Fact>
    Public Sub ArredondaRoundsHalvesAwayFromZeroDespiteBinaryFractions()
        ' Every amount posted is rounded here: 2.675 is stored as 2.67499.. and must still give 2.68.
        Assert.Equal(2.68, UtilService.Arredonda(2.675))
        Assert.Equal(-2.68, UtilService.Arredonda(-2.675))
        Assert.Equal(1.01, UtilService.Arredonda(1.005))
        Assert.Equal(2.67D, UtilService.Arredonda(2.674D))
        Assert.Equal(-2.68D, UtilService.Arredonda(-2.675D))
        Assert.Equal(3.0, UtilService.Arredonda(2.5, 0))
    End Sub
End Class
