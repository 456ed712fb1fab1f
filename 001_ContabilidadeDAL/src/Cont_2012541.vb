''' <summary>
''' Reactivates the twelve economic classification codes that update 2012.540 deactivates, using the
''' same argument lists in the same order, each call tagged with _LogVersao. Run hands pkEscola to
''' the base MotherRun, ChildRun holds the calls without reading pkEscola, and Version matches the
''' number in _LogVersao.
''' </summary>
Class Cont_2012541
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.541"


    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Ativa as classificações económicas em uso
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "01", "01", "00", "00", 2023, _LogVersao)
        ' The twelve calls differ only in the second and third code parts; each plain code here
        ' has a C-suffixed counterpart created in update 2012.540, which this update leaves
        ' untouched.
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "01", "04", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "01", "05", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "01", "06", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "01", "07", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "01", "11", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "01", "15", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "01", "16", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "01", "18", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "01", "21", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "02", "02", "00", "00", 2023, _LogVersao)
        DAL.ActualizacoesFuncoes.AtivaClassifEconomica("02", "02", "08", "00", "00", 2023, _LogVersao)


    End Sub

    Public Overrides Function Version() As String
        Return "2012.541"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 3, 11, 45, 0)
        End Get
    End Property
    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
