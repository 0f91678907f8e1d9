' Tracks one export item: a display name, its table name, whether it was checked, whether export
' ran, whether it succeeded, and any error text, all set by callers through public properties.
Option Strict On
Option Explicit On


Public Class clsEXPORT_OBJ
    Dim expNAME, expTBLNAME As String
    ''' <summary>
    ''' The three flags are independent; nothing here keeps eEXPORTEDOK consistent with eEXPORTED,
    ''' so callers must set both.
    ''' </summary>
    Dim expCHECKED, expEXPORTED, expEXPORTED_OK As Boolean
    Dim expERROR_MSG As String

    ''' <summary>
    ''' A new item reads as unchecked, not yet exported and without error until callers change it.
    ''' </summary>
    Sub New(ByVal NAME As String, ByVal TABLE_NAME As String)
        expNAME = NAME
        expTBLNAME = TABLE_NAME
        expCHECKED = False
        expEXPORTED = False
        expEXPORTED_OK = False
        ' Starts as String.Empty rather than Nothing, so eERROR_MSG can be read or concatenated
        ' before any failure is recorded.
        expERROR_MSG = String.Empty
    End Sub

    Property eNAME As String
        Get
            Return expNAME
        End Get
        Set(value As String)
            expNAME = value
        End Set
    End Property

    Property eTABLE_NAME As String
        Get
            Return expTBLNAME
        End Get
        Set(value As String)
            expTBLNAME = value
        End Set
    End Property

    Property eCHECKED As Boolean
        Get
            Return expCHECKED
        End Get
        Set(value As Boolean)
            expCHECKED = value
        End Set
    End Property

    Property eEXPORTED As Boolean
        Get
            Return expEXPORTED
        End Get
        Set(value As Boolean)
            expEXPORTED = value
        End Set
    End Property

    Property eEXPORTEDOK As Boolean
        Get
            Return expEXPORTED_OK
        End Get
        Set(value As Boolean)
            expEXPORTED_OK = value
        End Set
    End Property

    Property eERROR_MSG As String
        Get
            Return expERROR_MSG
        End Get
        Set(value As String)
            expERROR_MSG = value
        End Set
    End Property
End Class
