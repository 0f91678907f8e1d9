Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Tells whether a touch screen or pen digitizer is present, as far as managed code can see it:
''' Windows pen extensions through SystemInformation, or on Linux an input device the kernel marks
''' as direct (drawn on the screen itself, INPUT_PROP_DIRECT) with absolute axes. Touchpads are not
''' direct, so they do not count.
''' </summary>
Public Class clsTOUCH
    Private Const LINUX_INPUT As String = "/proc/bus/input/devices"

    Sub New()
    End Sub

    ReadOnly Property IsTouchScreen As Boolean
        Get
            If SystemInformation.PenWindows Then Return True
            If Not File.Exists(LINUX_INPUT) Then Return False
            For Each sDEVICE As String In File.ReadAllText(LINUX_INPUT).Split(New String() {vbLf & vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim mPROP As Match = Regex.Match(sDEVICE, "B: PROP=([0-9a-f]+)")
                If mPROP.Success AndAlso (Convert.ToInt64(mPROP.Groups(1).Value, 16) And 2) = 2 AndAlso sDEVICE.Contains("B: ABS=") Then Return True
            Next
            Return False
        End Get
    End Property
End Class
