' Stands in for the = and <> operators of PExp that ExpMovimentos uses to merge records of one export.
Namespace EXP_POCE
Partial Public Class PExp

    ''' <summary>
    ''' Two exports are the same when their header fields match (p_vrb is not compared).
    ''' </summary>
    Public Shared Operator =(a As PExp, b As PExp) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return a Is b
        Return a.ano_lectivo = b.ano_lectivo AndAlso a.ano_orc = b.ano_orc AndAlso a.n_exp = b.n_exp AndAlso a.dt_exp = b.dt_exp AndAlso a.tp_exp = b.tp_exp
    End Operator

    Public Shared Operator <>(a As PExp, b As PExp) As Boolean
        Return Not a = b
    End Operator
End Class
End Namespace
