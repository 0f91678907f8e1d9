''' <summary>
''' One CSV file queued for import: its path, the table it goes to and whether the file's GUID
''' keys are kept.
''' </summary>
Public Class clsIMPORT_OBJ
    Dim impFILEPATH As String
    Dim impTBL As eTOTABLE
    Dim impKEEP_GUID As Boolean

    ''' <summary>
    ''' The values must stay equal to frmDB_IMPORT.eTOTABLE, because frmDB_IMPORT converts one
    ''' into the other.
    ''' </summary>
    Public Enum eTOTABLE
        ENTRIES = 0
        MEDICINE = 1
        MEDICINE_ENTRIES = 2
        PHYSICIANS = 3
        PIT = 4
        PIT_ENTRIES = 5
        TOPICS = 6
        TOPIC_GROUPS = 7
    End Enum

    Sub New(ByVal FILEPATH As String, ByVal TBL As eTOTABLE, ByVal KEEP_GUID_IF_POSSIBLE As Boolean)
        impFILEPATH = FILEPATH
        impTBL = TBL
        impKEEP_GUID = KEEP_GUID_IF_POSSIBLE
    End Sub

    Property eFILEPATH As String
        Get
            Return impFILEPATH
        End Get
        Set(value As String)
            impFILEPATH = value
        End Set
    End Property

    Property eTBL As eTOTABLE
        Get
            Return impTBL
        End Get
        Set(value As eTOTABLE)
            impTBL = value
        End Set
    End Property

    Property eKEEP_GUID_IF_POSSIBLE As Boolean
        Get
            Return impKEEP_GUID
        End Get
        Set(value As Boolean)
            impKEEP_GUID = value
        End Set
    End Property
End Class
