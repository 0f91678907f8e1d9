''' <summary>
''' Sums the values of one year for the year and month averages of a point-in-time chart. A class,
''' not a structure, because callers add to the fields of list items in place.
''' </summary>
Public Class clsPIT_YEAR_AVG
    Public YEARvar As Integer
    Public MONTHRECvar As List(Of clsPIT_MONTH_AVG)
    Public YEAR_VALUEvar As Double
    Public YEARLY_TOTALADDSvar As Integer

    ''' <summary>
    ''' A year is created for its first value, so the month of that value is listed right away,
    ''' with nothing added yet.
    ''' </summary>
    Sub New(ByVal year As Integer, ByVal month As Integer)
        YEARvar = year
        MONTHRECvar = New List(Of clsPIT_MONTH_AVG)
        MONTHRECvar.Add(New clsPIT_MONTH_AVG(month, 0))
    End Sub
End Class
