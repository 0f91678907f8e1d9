''' <summary>
''' Splits the span between two calendar dates (time of day ignored, order of the arguments does
''' not matter) into whole years and months, then whole weeks and the days left over (0 to 6).
''' For example 31 Jan 2024 to 1 Mar 2024 gives 1 month and 1 day, because 31 Jan plus one month
''' is 29 Feb.
''' </summary>
Public Class clsDateDifference
    Private iYEARS, iMONTHS, iWEEKS, iDAYS As Integer

    Sub New(ByVal date1 As Date, ByVal date2 As Date)
        Dim dFROM As Date = date1.Date, dTO As Date = date2.Date, iM As Integer
        If dFROM > dTO Then
            dFROM = date2.Date
            dTO = date1.Date
        End If
        iM = (dTO.Year - dFROM.Year) * 12 + dTO.Month - dFROM.Month
        If dFROM.AddMonths(iM) > dTO Then iM -= 1
        iYEARS = iM \ 12
        iMONTHS = iM Mod 12
        iDAYS = (dTO - dFROM.AddMonths(iM)).Days
        iWEEKS = iDAYS \ 7
        iDAYS = iDAYS Mod 7
    End Sub

    ReadOnly Property Years As Integer
        Get
            Return iYEARS
        End Get
    End Property

    ReadOnly Property Months As Integer
        Get
            Return iMONTHS
        End Get
    End Property

    ReadOnly Property Weeks As Integer
        Get
            Return iWEEKS
        End Get
    End Property

    ReadOnly Property Days As Integer
        Get
            Return iDAYS
        End Get
    End Property
End Class
