''' <summary>
''' Sum and number of the values of one month; the average is VALUEvar / TOTALADDSvar.
''' </summary>
Public Class clsPIT_MONTH_AVG
    Public MONTHvar As Integer
    Public VALUEvar As Double
    Public TOTALADDSvar As Integer

    Sub New(ByVal month As Integer, ByVal value As Double)
        MONTHvar = month
        VALUEvar = value
    End Sub
End Class
